' Runs the stored procedures that create, modify or delete a Piano record, identified by
' organisation, area, site, building and Piano GUIDs. Each method opens its own SqlConnection from
' Server and DataBase and looks up the procedure name through Schema.OggettoDataBase. It then
' confirms in Sysobjects that the procedure exists, binds the parameters and executes it. Results
' come back through the class-level ErroreFunzione, NumeroErrore and StringaErrore rather than a
' return value, so a caller reads them right after the call. The 300 methods turn @Ritorno into
' resource messages themselves. The 303 methods also read an @StringaErrore output and get most of
' their messages from FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30


    Friend Sub SPPianoCreaOModifica300(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid, Piano As Guid, Descrizione As String)

        ' Local and False by default, so every call starts fresh. It turns True only when Open
        ' throws, and then every database step below is skipped.
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' The procedure name is resolved on every call and kept in the shared NomeComando. The
        ' existence check, the command text and the fallback error message all read it, so it must
        ' be set before any of them.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPianoCreaOModifica).NomeOggetto

        ' Resetting these keeps a failure from an earlier call from leaking into this one.
        ' StringaErrore is not reset here; it is only cleared once the existence check finds the
        ' procedure.
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Connessione
        Try
            ' An open failure is caught rather than thrown. The caller sees ErroreFunzione True
            ' (set in the Else branch below), NumeroErrore 0 and the exception text.
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            'Controllo esistenza stored procedure
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the query yields zero rows. The name
            ' travels as the @NomeOggetto parameter value rather than being spliced into the SQL
            ' text.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is qualified as [dbo].[name], so only a procedure in the dbo schema passes
            ' the check.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' The reader is stored in the shared TabellaSQL. It must be closed before the next
                ' command runs on this connection, because by default SqlClient allows only one
                ' open reader per connection.
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only the presence of a row matters; no column is read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure is reported as not available for this database
                        ' version. NumeroErrore stays 0 and nothing is executed.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here, on both the found and not-found paths, frees the connection
                    ' for the stored procedure command.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Acquisizione dei dati
                Try
                    ' The command text is just the procedure name. CommandType.StoredProcedure
                    ' makes SqlClient call it by name with the parameters bound below.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    'Parametro @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno is declared as an Output parameter, not ReturnValue. The procedure
                    ' must therefore expose it as an OUTPUT parameter, and the initial 0 is sent
                    ' in with the call.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' The five identifying GUIDs are bound as UniqueIdentifier. The parameter
                    ' names must match the procedure's declared names, because stored procedure
                    ' parameters bind by name.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro @SIDArea
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    'Parametro @SIDSito
                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    'Parametro @SIDBuilding
                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    'Parametro @SIDPiano
                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    'Parametro @DescrizionePiano
                    NomeParametroSQL = "@DescrizionePiano"
                    ' No Size is set, so SqlClient sizes the VarChar parameter from the string it
                    ' is given.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    'Esecuzione della stored procedure
                    Try
                        ' Any exception during execution sets NumeroErrore to 1001. That value
                        ' stands apart from the codes the procedure returns, and the message
                        ' mapping below is skipped, so StringaErrore keeps the exception text.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        'Definizione del valore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        ' Output values are only filled in after ExecuteNonQuery. The sign of
                        ' @Ritorno alone decides success: 2 gives ErroreFunzione False, while -6
                        ' or 0 gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Each code is mapped to a resource message, and -1 and -2 share the same
                        ' generic execution-error text. Any other code falls to Case Else. For
                        ' example, 5 yields the unspecified-error text with " (name [5])"
                        ' appended, yet ErroreFunzione stays False because 5 is positive.
                        Select Case NumeroErrore

                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case 2
                                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente

                            Case -2
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste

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

            ' This line is reached on every path where Open succeeded, since each inner failure is
            ' recorded in flags rather than thrown.
            Connessione.Close()

        Else
            ' The connection never opened, so StringaErrore already holds the Open exception
            ' message and NumeroErrore is 0.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPPianoCreaOModifica303(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid, Piano As Guid, Descrizione As String)

        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' The same procedure code as the 300 variant, so both methods call the same procedure
        ' name. This one also binds @StringaErrore, so the procedure must accept that output.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPianoCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Connessione
        Try
            ' Open failure is handled as in SPPianoCreaOModifica300: the exception text goes to
            ' StringaErrore and the Else branch sets ErroreFunzione.
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            'Controllo esistenza stored procedure
            StringaSQL = "Select * from Sysobjects"
            ' Same dbo-qualified existence check as in SPPianoCreaOModifica300.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' TabellaSQL is closed below on both outcomes, before the procedure command runs
                ' on this connection.
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' When the procedure is absent, nothing is executed and NumeroErrore stays
                        ' 0.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Acquisizione dei dati
                Try
                    ' The bare procedure name with CommandType.StoredProcedure, as in the 300
                    ' variant.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    'Parametro @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' Read after execution, the sign of @Ritorno decides ErroreFunzione just as in
                    ' the 300 variant.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro @StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' rejects it when the command runs. 4000 is the largest non-MAX NVarChar
                    ' length, so longer text from the procedure comes back truncated.
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro @SIDArea
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    'Parametro @SIDSito
                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    'Parametro @SIDBuilding
                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    'Parametro @SIDPiano
                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    'Parametro @DescrizionePiano
                    NomeParametroSQL = "@DescrizionePiano"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' As in the 300 variant, the VarChar size comes from the Descrizione value.
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    'Esecuzione della stored procedure
                    Try
                        ' An execution exception sets 1001 and skips the code handling, so
                        ' StringaErrore keeps the exception text.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    ' @Ritorno must be read before @StringaErrore is used, because the test below
                    ' decides whether that text is kept or replaced.
                    If ErroreFunzione = False Then

                        'Definizione del valore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        'Aggiornamento parametro stringa errore
                        Try
                            ' The Try catches a failed conversion of the output value, for example
                            ' a NULL that cannot become a String, and leaves StringaErrore empty.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' The success rule is the same: any positive code clears ErroreFunzione,
                        ' and zero or negative sets it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Only for -1 and -2 does the procedure's own @StringaErrore text survive.
                        ' Every other code, successes included, is replaced by
                        ' FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, code). For
                        ' example, -1 keeps the text the procedure wrote, while 1 or -6 gets the
                        ' text from that function.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' Reached on every path after a successful Open.
            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes a Piano through the SPPianoElimina procedure with the same five GUIDs and no
    ''' description. Only code 1 maps to a success message. The negative codes mean different things
    ''' than for create/modify (-8 "not empty", -7 "does not exist", -6 "system object"), so each
    ''' code has to be read against the procedure that returned it.
    ''' </summary>
    Friend Sub SPPianoElimina300(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid, Piano As Guid)

        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' The name is resolved from the delete procedure code and stored in the shared
        ' NomeComando, as in the other methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPianoElimina).NomeOggetto

        ' These are cleared on every call; StringaErrore is only cleared once the existence check
        ' succeeds.
        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Connessione
        Try
            ' An open failure is caught and reported through StringaErrore, with ErroreFunzione
            ' set in the Else branch.
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            'Controllo esistenza stored procedure
            StringaSQL = "Select * from Sysobjects"
            ' The same Sysobjects lookup by dbo-qualified name as in the create/modify methods.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' When the procedure is absent, the delete is never attempted.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Acquisizione dei dati
                Try
                    ' The procedure is called by name with CommandType.StoredProcedure.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    'Parametro @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is an Output parameter starting at 0, read after execution.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro @SIDArea
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    'Parametro @SIDSito
                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    'Parametro @SIDBuilding
                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    'Parametro @SIDPiano
                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' @SIDPiano is the last bound parameter. No description is sent for a delete.
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    'Esecuzione della stored procedure
                    Try
                        ' An execution exception sets 1001 and StringaErrore to its message, and
                        ' the code mapping is skipped.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        'Definizione del valore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        ' Only a positive code counts as success: 1 clears ErroreFunzione, while 0
                        ' or any negative code sets it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Unlike the create/modify mapping, -2 is not listed here. It falls to
                        ' Case Else, as does 0, giving the unspecified-error text with " (name
                        ' [code])" appended.
                        Select Case NumeroErrore

                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente

                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto

                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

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

            ' Reached on every path after a successful Open.
            Connessione.Close()

        Else
            ' Open failed, so StringaErrore already holds the exception text.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPPianoElimina303(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid, Piano As Guid)

        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' This uses the same delete procedure code as SPPianoElimina300.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPianoElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Connessione
        Try
            ' An open failure is handled as in the other methods.
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If ErroreConnessione = False Then

            'Controllo esistenza stored procedure
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' The reader is closed below before the procedure command uses this connection.
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' When the procedure is absent, nothing is executed.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Acquisizione dei dati
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If ErroreFunzione = False Then

                    'Parametro @Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro @StringaErrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ' An explicit Size of 4000 is needed for this output string to come back; text
                    ' beyond that length is truncated.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro @SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro @SIDArea
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    'Parametro @SIDSito
                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    'Parametro @SIDBuilding
                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    'Parametro @SIDPiano
                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    'Esecuzione della stored procedure
                    Try
                        ' Execution failures become NumeroErrore 1001, with the exception text
                        ' kept in StringaErrore.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If ErroreFunzione = False Then

                        'Definizione del valore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        'Aggiornamento parametro stringa errore
                        Try
                            ' A failed conversion, for example a NULL output, is caught and leaves
                            ' an empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' The same positive-means-success rule as the other methods.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own text, and all other codes are
                        ' described by FunzioniComuni30.StringaDescrizioneErrore30. For example,
                        ' -8 returned by the delete procedure gets its text from that function.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' Reached on every path after a successful Open.
            Connessione.Close()

        Else
            ' Open failed, so NumeroErrore is 0 and StringaErrore holds the exception text.
            ErroreFunzione = True
        End If

    End Sub

End Class

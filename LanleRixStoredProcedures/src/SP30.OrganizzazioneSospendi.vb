' Wraps administrative stored procedures for removing an organization's suspension, suspending an
' organization, and creating or modifying a macro-organization. Each sub resolves the procedure
' name through Schema, opens a SqlConnection and confirms via Sysobjects that the procedure exists
' under dbo. It then binds the parameters, executes the procedure and turns the integer @Ritorno
' into the ErroreFunzione flag and a StringaErrore text. Nothing is returned: results land in the
' class-level fields NumeroErrore, ErroreFunzione and StringaErrore, and scratch fields such as
' StringaSQL and TabellaSQL are shared, so callers read them right after each call and overlapping
' calls would overwrite each other. The 300 variants map codes locally; the 303 variants use
' StringaDescrizioneErrore30.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni30

Partial Public Class SP30

    'Variabili soggette a modifica per adattamento stored in classi chiamanti

    'Variabili interne


    Friend Sub SPOrganizzazioneEliminaSospensione300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid)
        'Stored che consente di eliminare la sospensione di un'organizzazione da parte dell'amministratore

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneEliminaSospensione).NomeOggetto

        ' Removes an organization's suspension. Both outputs are reset first because every later
        ' step tests ErroreFunzione to decide whether to continue. StringaErrore is not reset here
        ' and is cleared only once the existence check succeeds, so after a connection failure it
        ' holds the exception message while NumeroErrore stays 0.
        ErroreFunzione = False

        'Inizializzo Output
        NumeroErrore = 0


        'Apro connessione
        Dim ErroreConnessione As Boolean
        ' Opening happens inside Try so that an unreachable server or a wrong database name
        ' becomes ErroreConnessione plus the exception message, instead of an exception thrown to
        ' the caller.
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Everything that touches the database sits inside this branch. The Else at the bottom
        ' only raises ErroreFunzione, leaving NumeroErrore at 0, which tells a connection failure
        ' apart from an execution failure (1001).
        If Not ErroreConnessione Then

            'Verifico esistenza stored procedure

            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the name to an id only when such an object exists, so the query
            ' returns a row exactly when the procedure is present. The name travels as a parameter
            ' rather than being spliced into the SQL text.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim CmdSQL As New SqlCommand(StringaSQL, Cn)
            ' The name is bracketed and qualified with dbo, so a procedure created under another
            ' schema would be reported as unavailable.
            CmdSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' TabellaSQL is a shared field holding the open reader. It must be closed before
                ' the same connection runs the stored procedure, because by default a
                ' SqlConnection allows only one open reader.
                TabellaSQL = CmdSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' No row means this database lacks the procedure, reported as not available
                    ' for this version. The execution steps below are then skipped, but the
                    ' connection is still closed.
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
                'Eseguo StoredProcedure
                Try
                    ' CmdSQL is replaced by a command whose text is the bare procedure name. With
                    ' CommandType.StoredProcedure, the parameters added below are passed by name
                    ' to the procedure's arguments.
                    CmdSQL = New SqlCommand(NomeComando, Cn)
                    CmdSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri di output della stored procedure

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno carries the procedure's outcome code. Its initial 0 is only a
                    ' placeholder that is overwritten when the procedure runs.
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, or ADO.NET
                    ' refuses to execute the command. 4000 is the largest nvarchar length short of
                    ' max.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    'Parametri della stored procedure

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The organization is identified only by its Guid, sent as uniqueidentifier.
                    CmdSQL.Parameters(NomeParametroSQL).Value = Organizzazione


                    Try
                        ' Any exception here, including an error raised inside the procedure, sets
                        ' NumeroErrore to 1001, so callers can tell an execution exception apart
                        ' from a code the procedure returned.
                        CmdSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'Ricavo i parametri di output della stored procedure

                        NumeroErrore = CmdSQL.Parameters("@Ritorno").Value
                        Try
                            ' Reading the message is guarded: if reading or converting the value
                            ' throws, StringaErrore falls back to empty instead of aborting the
                            ' method before the code mapping.
                            StringaErrore = CmdSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        'Elaboro le uscite
                        If NumeroErrore > 0 Then
                            ' Only positive codes count as success: 1 gives ErroreFunzione False,
                            ' while 0 and every negative code give True.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        'Genero codici e descrizioni errore specifiche
                        Select Case NumeroErrore
                            ' For -1 and -2 the text returned in @StringaErrore is kept as is;
                            ' every other code replaces it with a resource string. Example: a
                            ' return of -7 yields ErroreFunzione True and the 'organization is not
                            ' suspended' text, while an unexpected 2 yields ErroreFunzione False
                            ' together with the unspecified-error text ending in the procedure
                            ' name and [2].
                            Case -2, -1

                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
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
                                ' The fallback embeds the procedure name and the raw code in
                                ' brackets, so unmapped codes, including 0, stay identifiable in
                                ' the message.
                                StringaErrore = My.Resources.Errore_non_specificato + " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If
            ' Reached after each handled failure that follows a successful open, so the connection
            ' is closed whether the existence check, the command setup or the execution failed.
            Cn.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Follows the same steps as SPOrganizzazioneEliminaSospensione300; only the translation of
    ''' return codes differs, being delegated to StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPOrganizzazioneEliminaSospensione303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid)
        'Stored che consente di eliminare la sospensione di un'organizzazione da parte dell'amministratore

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneEliminaSospensione).NomeOggetto

        ' The reset is needed because results live only in shared fields; without it a True left
        ' by a previous call would make this call skip every step.
        ErroreFunzione = False

        'Inizializzo Output
        NumeroErrore = 0


        'Apro connessione
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifico esistenza stored procedure

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim CmdSQL As New SqlCommand(StringaSQL, Cn)
            CmdSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CmdSQL.ExecuteReader()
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

            If Not ErroreFunzione Then
                'Eseguo StoredProcedure
                Try
                    CmdSQL = New SqlCommand(NomeComando, Cn)
                    CmdSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri di output della stored procedure

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    'Parametri della stored procedure

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmdSQL.Parameters(NomeParametroSQL).Value = Organizzazione


                    Try
                        ' On exception NumeroErrore becomes 1001 and the raw exception message is
                        ' kept, because the code mapping below is then skipped.
                        CmdSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'Ricavo i parametri di output della stored procedure

                        NumeroErrore = CmdSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = CmdSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        'Elaboro le uscite
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' Zero and negative codes mark failure, positive ones success, exactly
                            ' as in the 300 variant.
                            ErroreFunzione = True
                        End If

                        'Genero codici e descrizioni errore specifiche
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                            ' Codes -1 and -2 keep the text the procedure returned. Every other
                            ' code, including the success code 1, gets its description from
                            ' StringaDescrizioneErrore30 together with the procedure name. For
                            ' example, -1 surfaces the procedure's own message, whereas -4
                            ' surfaces the shared description for that code.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If
                End If
            End If
            Cn.Close()
        Else
            ' A failed open lands here; StringaErrore already holds the exception message from the
            ' Try above.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Suspends an organization and sends the administrative note along with it. Otherwise it
    ''' follows the same path as the removal methods.
    ''' </summary>
    Friend Sub SPOrganizzazioneSospendi300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Note As String)
        'Stored che consente di sospendere un'organizzazione da parte dell'amministratore

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneSospendi).NomeOggetto

        ErroreFunzione = False

        'Inizializzo Output
        NumeroErrore = 0


        'Apro connessione
        Dim ErroreConnessione As Boolean
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifico esistenza stored procedure

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim CmdSQL As New SqlCommand(StringaSQL, Cn)
            CmdSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CmdSQL.ExecuteReader()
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
                'Eseguo StoredProcedure
                Try
                    CmdSQL = New SqlCommand(NomeComando, Cn)
                    CmdSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri di output della stored procedure

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    'Parametri della stored procedure

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmdSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NoteSospensioneAmministrativa"
                    ' The note is sent as varchar with no declared size, so ADO.NET takes the
                    ' length from the string value.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmdSQL.Parameters(NomeParametroSQL).Value = Note


                    Try
                        CmdSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'Ricavo i parametri di output della stored procedure

                        NumeroErrore = CmdSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = CmdSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        'Elaboro le uscite
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' As in the other methods, only codes above zero count as success.
                            ErroreFunzione = True
                        End If

                        'Genero codici e descrizioni errore specifiche
                        Select Case NumeroErrore
                            ' Here only -1 keeps the procedure's own message. Unlike the removal
                            ' variant, -2 falls to Case Else and gets the unspecified-error text,
                            ' ending in the procedure name and [-2].
                            Case -1

                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -7
                                ' In this method -7 means the organization is already suspended,
                                ' whereas in the removal method the same code means it is not
                                ' suspended. A code's meaning depends on which procedure returned
                                ' it.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_già_sospesa
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato + " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If
            ' Closes the connection after any handled failure past the open.
            Cn.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Suspension variant that takes the same parameters as SPOrganizzazioneSospendi300 but uses
    ''' the shared StringaDescrizioneErrore30 mapping.
    ''' </summary>
    Friend Sub SPOrganizzazioneSospendi303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Note As String)
        'Stored che consente di sospendere un'organizzazione da parte dell'amministratore

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneSospendi).NomeOggetto

        ErroreFunzione = False

        'Inizializzo Output
        NumeroErrore = 0


        'Apro connessione
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifico esistenza stored procedure

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim CmdSQL As New SqlCommand(StringaSQL, Cn)
            CmdSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CmdSQL.ExecuteReader()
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
                'Eseguo StoredProcedure
                Try
                    CmdSQL = New SqlCommand(NomeComando, Cn)
                    CmdSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri di output della stored procedure

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    'Parametri della stored procedure

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmdSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@NoteSospensioneAmministrativa"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmdSQL.Parameters(NomeParametroSQL).Value = Note

                    Try
                        CmdSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'Ricavo i parametri di output della stored procedure

                        NumeroErrore = CmdSQL.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = CmdSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try


                        'Elaboro le uscite
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        'Genero codici e descrizioni errore specifiche
                        If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
                            ' Apart from -1 and -2, the message here comes solely from
                            ' StringaDescrizioneErrore30, which
                            ' SPOrganizzazioneEliminaSospensione303 also calls. Changing the text
                            ' for a code therefore means changing that function, and it is also
                            ' used there.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If
                End If
            End If
            Cn.Close()
        Else
            ' Connection failures end here with ErroreFunzione set and NumeroErrore still 0.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPQueryRentadorMacroOrganizzazioneCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal MacroOrganizzazione As Guid, ByVal Descrizione As String)
        'Stored che consente di creare o modificare una MacroOrganizzazione

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorMacroOrganizzazioneCreaOModifica).NomeOggetto

        ErroreFunzione = False

        'Inizializzo Output
        NumeroErrore = 0


        'Apro connessione
        Dim ErroreConnessione As Boolean
        Dim Cn As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            'Verifico esistenza stored procedure

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim CmdSQL As New SqlCommand(StringaSQL, Cn)
            CmdSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CmdSQL.ExecuteReader()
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
                'Eseguo StoredProcedure
                Try
                    CmdSQL = New SqlCommand(NomeComando, Cn)
                    CmdSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametri di output della stored procedure

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' Only @Ritorno is read back; this procedure provides no message output
                    ' parameter.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametri della stored procedure

                    NomeParametroSQL = "@SIDMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CmdSQL.Parameters(NomeParametroSQL).Value = MacroOrganizzazione

                    NomeParametroSQL = "@DescrizioneMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CmdSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The description goes as varchar, sized from the value.
                    CmdSQL.Parameters(NomeParametroSQL).Value = Descrizione


                    Try
                        CmdSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        ' Execution exceptions set NumeroErrore to 1001, as in the other methods.
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        'Ricavo i parametri di output della stored procedure

                        NumeroErrore = CmdSQL.Parameters("@Ritorno").Value

                        'Elaboro le uscite
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        'Genero codici e descrizioni errore specifiche
                        Select Case NumeroErrore
                            ' With no server text available, -1 and -2 map to the generic 'errors
                            ' during execution' resource. Code 1 clears the message, so on success
                            ' StringaErrore is empty. Example: -4 yields ErroreFunzione True and
                            ' the 'object does not exist' text.
                            Case -1, -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 1
                                StringaErrore = ""
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Any other code, such as 0 or -5, gets the unspecified-error text
                                ' with the procedure name and the code.
                                StringaErrore = My.Resources.Errore_non_specificato + " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If
            ' Closed after any handled failure that follows a successful open.
            Cn.Close()
        Else
            ' A failed open reaches here with the exception message already in StringaErrore and
            ' NumeroErrore still 0.
            ErroreFunzione = True
        End If

    End Sub

End Class

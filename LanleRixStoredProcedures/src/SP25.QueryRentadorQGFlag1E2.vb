' Calls five SQL Server stored procedures through Friend routines of the partial class SP25: three
' delete a QGFlag1, a QGFlag1 component or a QGFlag2, and two create a QGFlag2 or one of its
' components. Every routine takes the same path. It resolves the procedure name from Schema by a
' CodiceOggetto25 code, opens a SqlConnection built by StringaConnessione, and confirms through
' Sysobjects that the procedure exists. It then calls the procedure with an InputOutput @Ritorno
' plus one to three arguments. Nothing is returned: the outcome is left in the class members
' ErroreFunzione, NumeroErrore and StringaErrore, which the caller must read before another call
' on the same instance overwrites them. The scratch members StringaSQL, TabellaSQL,
' NomeParametroSQL, TipoParametroSQL and ParametroSQL are also class-level, so overlapping calls
' on one instance would overwrite each other's values.
Imports System.Data.SqlClient

Partial Public Class SP25


#Region " Proprieta' private "


    ' identificativo errore
    ' descrizione errore
    'oggetto comando per il parametro di risultato

#End Region

#Region " Query Rentador Flag 1 "

    Friend Sub EliminaQGFlag1(ByVal Server As String, ByVal DataBase As String, ByVal Flag As Guid)
        '*******************************************
        'Routine:        EliminaQGFlag1 
        'Descrizione:    elimina un oggetto QGFlag1
        'Progetto:       LanleRix
        'Modulo:         SP25.Query.vb
        '*******************************************

        'in questa fase non lo apre
        Dim ErroreApertura As Boolean

        ' The name is resolved first because it is used three times: in the Sysobjects lookup, as
        ' the command text, and inside the Case Else message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag1Elimina).NomeOggetto
        ' ErroreFunzione and NumeroErrore are reset so that values from an earlier call on this
        ' instance cannot leak into this result; StringaErrore needs no reset because every path
        ' below writes it.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string comes from the Server and DataBase arguments on each call; the
        ' connection is only created here, so the Try below is where a failure to connect
        ' surfaces.
        Dim CNSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))
        ' Declared without New because it is assigned twice: first for the Sysobjects query, then
        ' for the procedure call.
        Dim CMDSQL As SqlCommand

        'apertura connessione
        Try
            CNSQL.Open()
        Catch Er As Exception
            ' ErroreApertura is a local Boolean that defaults to False; it alone gates the rest of
            ' the routine, and the final Else turns it into ErroreFunzione True.
            ErroreApertura = True
            StringaErrore = Er.Message
        End Try
        ' Everything that needs the open connection sits inside this branch, so the single Close
        ' at its end covers every path that opened it.
        If Not ErroreApertura Then
            ' allo stato attuale esiste e funziona
            ' si verifica se e' presente nel database e nelle versioni successive alla data di creazione
            StringaSQL = "Select * from Sysobjects"
            ' object_id yields NULL when no object has that name, and id = NULL matches no row, so
            ' an absent procedure shows up as an empty result rather than an error.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            CMDSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
            ' The name is wrapped as [dbo].[name] so the lookup targets the dbo schema, and it
            ' travels as a parameter value rather than being spliced into the SQL text.
            CMDSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            ' esegue il comando SQL
            Try
                ' TabellaSQL is a class member that is held open only until the HasRows test
                ' below.
                TabellaSQL = CMDSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only the presence of a row matters; no column is read. A missing procedure
                    ' gets the version-availability message, and NumeroErrore stays 0 because
                    ' nothing was executed.
                    If .HasRows Then
                        ' la trovata 
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed on both branches before any further command uses this
                    ' connection, since SqlClient permits a single open reader per connection
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With
            End If
            ' From here on ErroreFunzione gates each step, so the first failure skips everything
            ' else down to CNSQL.Close.
            If Not ErroreFunzione Then
                ' crea il comando 
                Try
                    ' CMDSQL now holds just the procedure name as text, and
                    ' CommandType.StoredProcedure makes SqlClient call it by that name.
                    CMDSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If Not ErroreFunzione Then
                    ' Creazione parametri
                    ' aggiunge il parametro di ritorno 
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is a named InputOutput parameter, not a ReturnValue, so the
                    ' procedure must declare an OUTPUT parameter with this name; as smallint, its
                    ' codes range from -32768 to 32767.
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ' Seeding 0 means a procedure that never sets @Ritorno is read back as 0,
                    ' which counts as failure and is reported through Case Else with [0].
                    CMDSQL.Parameters(NomeParametroSQL).Value = 0
                    CMDSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' aggiunge il parametro di SIDQGFlag1
                    NomeParametroSQL = "@SIDQGFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ' ParametroSQL just receives the object that Add returns, and the value is
                    ' then set through the collection by name; the Guid is sent as
                    ' uniqueidentifier.
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = Flag
                    ' esegue il comando SQL
                    Try
                        ' The affected-row count is ignored; the outcome comes solely from
                        ' @Ritorno.
                        CMDSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised on the client side, such as a timeout or
                        ' a database error surfacing as SqlException, so callers can tell it apart
                        ' from the zero or negative codes the procedure itself writes.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' carica il valore di ritorno del parametro
                        NumeroErrore = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
                        ' Any positive code counts as success, and zero or negative as failure.
                        ' For example, 1 gives ErroreFunzione False with the deleted message,
                        ' while -4 gives True with the not-exists message.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' non eliminata
                            ErroreFunzione = True
                        End If
                        ' Each known code is mapped to a localized resource string; other values
                        ' such as 0 or -2 fall through to Case Else.
                        Select Case NumeroErrore
                            Case 1
                                ' regolare
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                ' errore non meglio specificato
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' -5 is handled here and in EliminaQGFlag2, but not in the component
                            ' delete; its message says the object is not empty and so cannot be
                            ' removed.
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                            Case -4
                                ' l'oggetto non esiste
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                ' non c'e' licenza per l'operazione
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Example: @Ritorno -7 yields the unspecified-error text followed by
                            ' the procedure name and [-7] in parentheses, so the raw code stays
                            ' visible.
                            Case Else
                                ' imprevisto
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            ' The flag-guarded steps above fall through to here instead of returning early, so a
            ' connection opened by this routine is closed on those paths.
            CNSQL.Close()
        Else
            ' The open failed: StringaErrore already holds the exception message and NumeroErrore
            ' is still 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Removes a component from a QGFlag1 by passing QGFlag, Organizzazione and Flag to its own
    ''' procedure. The check-then-call sequence is the same as in EliminaQGFlag1; only the
    ''' procedure, the arguments and the handled codes differ.
    ''' </summary>
    Friend Sub EliminaQGFlag1Componente(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As Guid, ByVal Organizzazione As Guid, ByVal Flag As Guid)
        '*******************************************
        'Routine:        EliminaQGFlag1Componente 
        'Descrizione:    elimina un componente di un QGFlag1
        'Progetto:       LanleRix
        'Modulo:         SP25.Query.vb
        '*******************************************

        'in questa fase non lo apre
        Dim ErroreApertura As Boolean

        ' This is the component-delete code; using the parent's delete code would still pass the
        ' Sysobjects check but would call a procedure expecting different parameters.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag1ComponenteElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CNSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        'apertura connessione
        Try
            CNSQL.Open()
        Catch Er As Exception
            ' As before, a failed open leaves NumeroErrore at 0 and skips straight to the final
            ' Else.
            ErroreApertura = True
            StringaErrore = Er.Message
        End Try
        If Not ErroreApertura Then
            ' allo stato attuale esiste e funziona
            ' si verifica se e' presente nel database e nelle versioni successive alla data di creazione
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            CMDSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
            ' Same existence probe, so a database lacking this procedure gets the
            ' version-availability message instead of a SqlException at execution.
            CMDSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            ' esegue il comando SQL
            Try
                TabellaSQL = CMDSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        ' la trovata 
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure command reuses the connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                ' crea il comando 
                Try
                    CMDSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
                    ' The Sysobjects command object is replaced, and its parameter collection is
                    ' discarded with it.
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If Not ErroreFunzione Then
                    ' Creazione parametri
                    ' aggiunge il parametro di ritorno 
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMDSQL.Parameters(NomeParametroSQL).Value = 0
                    ' Same @Ritorno convention as in the other routines: smallint, InputOutput,
                    ' seeded with 0.
                    CMDSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' aggiunge il parametro di SIDQGFlag1
                    NomeParametroSQL = "@SIDQGFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' QGFlag goes to @SIDQGFlag1 and Flag to @SIDFlag1. With
                    ' CommandType.StoredProcedure, SqlClient binds by name, so the order of Add
                    ' calls does not matter, but both are uniqueidentifier, so swapped Guid
                    ' arguments at the call site would not be detected here.
                    CMDSQL.Parameters(NomeParametroSQL).Value = QGFlag
                    ' aggiunge il parametro della SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Organizzazione is passed to the procedure unchanged; this routine applies no
                    ' check of its own to it.
                    CMDSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                    ' aggiunge il parametro del SIDFlag1
                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = Flag
                    ' esegue il comando SQL
                    Try
                        CMDSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 again marks an exception during execution rather than a code from
                        ' the procedure.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' carica il valore di ritorno del parametro
                        NumeroErrore = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
                        ' The success test is the same as for the parent delete: positive is
                        ' success, zero or negative is failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' non eliminata
                            ErroreFunzione = True
                        End If
                        ' Unlike EliminaQGFlag1, this Select Case has no -5 branch, so a -5 here
                        ' is reported through Case Else with [-5] appended.
                        Select Case NumeroErrore
                            Case 1
                                ' regolare
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                ' errore non meglio specificato
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                ' l'oggetto non esiste
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                ' non c'e' licenza per l'operazione
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' imprevisto
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            ' Reached by every flag-guarded path that opened the connection.
            CNSQL.Close()
        Else
            ' StringaErrore holds the open failure's message; NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#Region " Query Rentador Flag 2 "

    ''' <summary>
    ''' Creates a QGFlag2 group with a description, using the procedure registered as
    ''' SPQueryRentadorFlag2CreaOModifica.
    ''' </summary>
    Friend Sub NuovoQGFlag2(ByVal Server As String, ByVal DataBase As String, ByVal Flag As Guid, ByVal Descrizione As String)
        '*******************************************
        'Routine:        NuovoQGFlag2 
        'Descrizione:    crea un nuovo QGFlag2
        'Progetto:       LanleRix
        'Modulo:         SP25.Query.vb
        '*******************************************

        'in questa fase non lo apre
        Dim ErroreApertura As Boolean

        ' The name is resolved before the reset so that Case Else can later quote this procedure
        ' in its message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag2CreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CNSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        'apertura connessione
        Try
            CNSQL.Open()
        Catch Er As Exception
            ErroreApertura = True
            ' A failed open bypasses the existence check and the call entirely.
            StringaErrore = Er.Message
        End Try
        If Not ErroreApertura Then
            ' allo stato attuale esiste e funziona
            ' si verifica se e' presente nel database e nelle versioni successive alla data di creazione
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            CMDSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
            ' The same dbo-qualified existence probe guards this create procedure.
            CMDSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            ' esegue il comando SQL
            Try
                TabellaSQL = CMDSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        ' la trovata 
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is released so that the procedure call can run on the same
                    ' connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                ' crea il comando 
                Try
                    CMDSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
                    ' The procedure is called by name with no schema prefix, whereas the probe
                    ' above checked the dbo-qualified name.
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If Not ErroreFunzione Then
                    ' Creazione parametri
                    ' aggiunge il parametro di ritorno 
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMDSQL.Parameters(NomeParametroSQL).Value = 0
                    ' Same InputOutput @Ritorno seeded with 0; an untouched value reads back as 0
                    ' and counts as failure.
                    CMDSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' aggiunge il parametro di SIDQGFlag2
                    NomeParametroSQL = "@SIDQGFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Flag is the key sent as @SIDQGFlag2 alongside the description.
                    CMDSQL.Parameters(NomeParametroSQL).Value = Flag
                    ' aggiunge il parametro di DescrizioneQGFlag2
                    NomeParametroSQL = "@DescrizioneQGFlag2"
                    ' No Size is set, so SqlClient infers the length from the string passed; any
                    ' length limit is the one the procedure declares for @DescrizioneQGFlag2.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = Descrizione
                    ' esegue il comando SQL
                    Try
                        ' The row count is ignored; only @Ritorno decides the outcome.
                        CMDSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' An execution exception sets 1001, which no Case below handles because
                        ' the Select Case is skipped on this path.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' carica il valore di ritorno del parametro
                        NumeroErrore = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
                        ' Zero or negative sets ErroreFunzione; for example, -3 gives True with
                        ' the licence message.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' non inserita
                            ErroreFunzione = True
                        End If
                        ' -1 and -2 share the same generic message, so StringaErrore alone cannot
                        ' tell them apart; NumeroErrore keeps the exact code.
                        Select Case NumeroErrore
                            Case -1
                                ' errore non meglio specificato
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2
                                ' errore non meglio specificato
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                ' l'oggetto non esiste
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                ' non c'e' licenza per l'operazione
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any code not listed, including a 0 left over from the seed, gets the
                            ' unspecified message with the procedure name and code.
                            Case Else
                                ' imprevisto
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            ' All flag-guarded outcomes close the connection here.
            CNSQL.Close()
        Else
            ' The open failed; NumeroErrore is still 0 from the reset.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Adds a component to a QGFlag2 by passing QGFlag, Organizzazione and Flag to the component
    ''' create-or-modify procedure. Flow and reporting match NuovoQGFlag2, plus two codes specific
    ''' to the object being included.
    ''' </summary>
    Friend Sub NuovoQGFlag2Componente(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As Guid, ByVal Organizzazione As Guid, ByVal Flag As Guid)
        '*******************************************
        'Routine:        NuovoQGFlag2Componente 
        'Descrizione:    crea un componente del QGFlag2
        'Progetto:       LanleRix
        'Modulo:         SP25.Query.vb
        '*******************************************

        'in questa fase non lo apre
        Dim ErroreApertura As Boolean

        ' This resolves the component procedure, not the QGFlag2 one used by NuovoQGFlag2.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag2ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CNSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        'apertura connessione
        Try
            CNSQL.Open()
        Catch Er As Exception
            ErroreApertura = True
            StringaErrore = Er.Message
        End Try
        ' Everything below depends on the connection having opened.
        If Not ErroreApertura Then
            ' allo stato attuale esiste e funziona
            ' si verifica se e' presente nel database e nelle versioni successive alla data di creazione
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            CMDSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
            ' The probe checks the dbo-qualified component procedure name before any parameter is
            ' built.
            CMDSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            ' esegue il comando SQL
            Try
                TabellaSQL = CMDSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        ' la trovata 
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed so that the next command can use the connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                ' crea il comando 
                Try
                    CMDSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If Not ErroreFunzione Then
                    ' Creazione parametri
                    ' aggiunge il parametro di ritorno 
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMDSQL.Parameters(NomeParametroSQL).Value = 0
                    ' The usual @Ritorno setup: smallint, InputOutput, starting at 0.
                    CMDSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' aggiunge il parametro di SIDQGFlag2
                    NomeParametroSQL = "@SIDQGFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' QGFlag goes to @SIDQGFlag2 and Flag to @SIDFlag2, mirroring the parameter
                    ' layout of EliminaQGFlag1Componente for the other flag kind.
                    CMDSQL.Parameters(NomeParametroSQL).Value = QGFlag
                    ' aggiunge il parametro della SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Organizzazione travels as a third uniqueidentifier with no local validation.
                    CMDSQL.Parameters(NomeParametroSQL).Value = Organizzazione
                    ' aggiunge il parametro di SIDFlag2 
                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMDSQL.Parameters(NomeParametroSQL).Value = Flag
                    ' esegue il comando SQL
                    Try
                        CMDSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 separates an exception from the procedure's own codes, which are
                        ' all zero or negative on failure.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' carica il valore di ritorno del parametro
                        NumeroErrore = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
                        ' Positive means added; for example, -6 gives ErroreFunzione True with the
                        ' already-present message.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' non inserita
                            ErroreFunzione = True
                        End If
                        ' -6 and -5 occur only in this routine: the object to include is already
                        ' in the list, or it does not exist; -4 uses the general not-exists
                        ' message.
                        Select Case NumeroErrore
                            Case -1
                                ' errore non meglio specificato
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2
                                ' errore non meglio specificato
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                ' componente già incluso
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
                            Case -5
                                ' componente da includere non esistente
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
                            Case -4
                                ' l'oggetto non esiste
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                ' non c'e' licenza per l'operazione
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Unlisted codes fall here with the procedure name and the raw code
                            ' shown in brackets.
                            Case Else
                                ' imprevisto
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            ' Closed on every flag-guarded path.
            CNSQL.Close()
        Else
            ' The open failed; StringaErrore carries its message.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub EliminaQGFlag2(ByVal Server As String, ByVal DataBase As String, ByVal Flag As Guid)
        '*******************************************
        'Routine:        EliminaQGFlag2 
        'Descrizione:    elimina un oggetto QGFlag2
        'Progetto:       LanleRix
        'Modulo:         SP25.Query.vb
        '*******************************************

        'in questa fase non lo apre
        Dim ErroreApertura As Boolean

        ' This is the QGFlag2 delete code; the QGFlag2 create routine uses a different procedure
        ' under the same naming scheme.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag2Elimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim CNSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))
        Dim CMDSQL As SqlCommand

        'apertura connessione
        Try
            CNSQL.Open()
        Catch Er As Exception
            ErroreApertura = True
            ' A failed open leaves NumeroErrore at 0, which separates it from an execution
            ' exception (1001).
            StringaErrore = Er.Message
        End Try
        If Not ErroreApertura Then
            ' allo stato attuale esiste e funziona
            ' si verifica se e' presente nel database e nelle versioni successive alla data di creazione
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            CMDSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
            ' The same existence probe; a missing procedure stops the routine before any parameter
            ' is built.
            CMDSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            ' esegue il comando SQL
            Try
                TabellaSQL = CMDSQL.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        ' la trovata 
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on this
                    ' connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                ' crea il comando 
                Try
                    CMDSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
                    CMDSQL.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If Not ErroreFunzione Then
                    ' Creazione parametri
                    ' aggiunge il parametro di ritorno 
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMDSQL.Parameters(NomeParametroSQL).Value = 0
                    ' The procedure is expected to overwrite the seeded 0 with its result code.
                    CMDSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' aggiunge il parametro di SIDQGFlag2
                    NomeParametroSQL = "@SIDQGFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMDSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Flag is the only argument besides @Ritorno.
                    CMDSQL.Parameters(NomeParametroSQL).Value = Flag
                    ' esegue il comando SQL
                    Try
                        CMDSQL.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 is set only when ExecuteNonQuery throws.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' carica il valore di ritorno del parametro
                        NumeroErrore = CType(CMDSQL.Parameters("@Ritorno").Value, Integer)
                        ' For example, -5 gives ErroreFunzione True with the not-empty message,
                        ' while 1 gives False with the deleted message.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ' non eliminata
                            ErroreFunzione = True
                        End If
                        ' The same code table as EliminaQGFlag1, so callers can treat both deletes
                        ' alike.
                        Select Case NumeroErrore
                            Case 1
                                ' regolare
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                ' errore non meglio specificato
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5
                                ' -5 here, as for QGFlag1, means the QGFlag2 still has content and
                                ' cannot be removed.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                            Case -4
                                ' l'oggetto non esiste
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                ' non c'e' licenza per l'operazione
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any unexpected code, such as 0 or -2, is reported with the procedure
                            ' name and the code.
                            Case Else
                                ' imprevisto
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            ' The connection closes once all flag-guarded steps have run or been skipped.
            CNSQL.Close()
        Else
            ' The open failed; ErroreFunzione is set here because the open's Catch set only
            ' ErroreApertura.
            ErroreFunzione = True
        End If

    End Sub

#End Region

End Class

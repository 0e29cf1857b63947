' Wraps three SQL Server stored procedures: one deletes a Flag 1 Hardware object, one creates or
' modifies a Flag 2 Hardware object, and one deletes a Flag 2 Hardware object. Each method reports
' its outcome through the instance members ErroreFunzione, NumeroErrore and StringaErrore instead
' of a return value, and exceptions from opening, checking and executing are caught and turned
' into those members. Every method runs the same sequence: look up the procedure name in Schema,
' open a connection, confirm the procedure exists, bind output and input parameters, execute, then
' map the @Ritorno code to a flag and a message. The two delete methods ending in 300 choose
' messages with a local Select Case, while the others pass most codes to
' FunzioniComuni30.StringaDescrizioneErrore30. NomeComando, StringaSQL, TabellaSQL and the
' parameter-building members are not declared inside the methods, so each call overwrites what the
' previous call left there.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " Dichiarazioni "

#End Region

#Region " Scrittura "

#Region " Flag 1 Hardware "

    ''' <summary>
    ''' Elimina un oggetto Flag 1 Hardware dal sistema
    ''' </summary>
    ''' <param name="Server">Nome del server su cui è allocato il database</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">ID dell'organizzazione</param>
    ''' <param name="Flag">ID del flag hardware da eliminare</param>
    Friend Sub SPFlag1HardwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)

        ' Set only when Open throws. In that case every later step is skipped, and the final Else
        ' reports the failure with NumeroErrore still 0 and StringaErrore holding the exception
        ' text.
        Dim ErroreConnessione As Boolean

        ' The database name of the procedure comes from the schema map by code, so both the
        ' existence check and the call below target whatever name the map holds.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPFlag1HardwareElimina).NomeOggetto

        ' Resetting the result members keeps values from an earlier call on this instance out of
        ' this one. StringaErrore is not reset here because every path below assigns it.
        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        ' The connection is only built here. Opening it inside the Try turns a failure into a flag
        ' instead of an exception for the caller.
        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreConnessione = True
            Me.StringaErrore = e.Message

        End Try

        If ErroreConnessione = False Then

            ' Confirms the procedure exists before calling it. object_id returns null for an
            ' unknown name, so the query then yields no row. For example, a NomeComando of X is
            ' looked up as [dbo].[X], and the name travels as a parameter rather than as SQL text.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                ' If this throws, the With block below is skipped because ErroreFunzione is
                ' already True, so the reader is never touched.
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch e As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = e.Message

            End Try

            If Me.ErroreFunzione = False Then
                With TabellaSQL
                    ' Only the presence of a row matters. No column of it is read.
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        ' A database without the procedure yields this resource message and skips
                        ' the call, leaving NumeroErrore at 0.
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the same connection runs the procedure,
                    ' since by default a SqlConnection allows only one open data reader at a time.
                    .Close()
                End With

            End If

            If Me.ErroreFunzione = False Then

                Try
                    ' The variable is reused for a second command that calls the procedure by name
                    ' on the connection that is already open.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = e.Message

                End Try

                If Me.ErroreFunzione = False Then

                    ' @Ritorno and @StringaErrore are filled by the procedure, so the starting
                    ' values 0 and empty string only matter if it never assigns them.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size for SqlClient to
                    ' accept it; 4000 is the largest non-max nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Because CommandType is StoredProcedure, parameters are matched by name, so
                    ' these names must equal the procedure's declared parameter names; the order
                    ' of Add calls does not matter.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1Hardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ComandoSQL.ExecuteNonQuery()

                        '@Ritorno()

                        '0                                   - Non utilizzato
                        '1                                   - Oggetto eliminato correttamente

                        '-1                                  - Nessun errore
                        '-2                                  - Errore non gestito
                        '-3                                  - Fuori dai termini della licenza del SW
                        '-4                                  - Database in aggiornamento
                        '-5                                  - Organizzazione non presente
                        '-6                                  - Organizzazione di sola lettura
                        '-7                                  - Oggetto di sistema
                        '-8                                  - Oggetto non presente
                        '-9                                  - Oggetto in uso

                        '@StringaErrore                      - Dettaglio stringa errore solo in inserimento

                    Catch e As Exception
                        ' 1001 marks a failure during execution, as opposed to a code returned by
                        ' the procedure. The output parameters are then not read.
                        Me.ErroreFunzione = True
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = e.Message

                    End Try

                    If Me.ErroreFunzione = False Then
                        ' The int output is converted implicitly to NumeroErrore. The code list
                        ' above gives its meaning.
                        Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            ' If the output value cannot be converted to String, for example a
                            ' database null, the catch falls back to an empty message.
                            Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            Me.StringaErrore = ""
                        End Try

                        ' Only positive codes count as success, here 1 for a deletion. Zero and
                        ' every negative code set ErroreFunzione.
                        If Me.NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The resource message replaces the procedure's own text for every code
                        ' except -1, which keeps @StringaErrore. For example, -9 yields the
                        ' "assigned to at least one hardware object" message and leaves
                        ' ErroreFunzione True.
                        Select Case Me.NumeroErrore

                            Case -1
                            Case 1 : Me.StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -9 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                            Case -8 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4 : Me.StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            ' Codes without a case, such as 0 or -2, produce the generic resource
                            ' text followed by the procedure name and code, for example " (X
                            ' [-2])" when NomeComando is X.
                            Case Else : Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & Me.NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Close sits outside the nested checks, so it runs on every path after a successful
            ' Open, including a missing procedure or a failed execution.
            ConnessioneSQL.Close()

        Else
            ' This branch is reached only when Open failed, so there is no connection to close.
            ' StringaErrore already holds the exception message.
            Me.ErroreFunzione = True
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Elimina un oggetto Flag 1 Hardware dal sistema
    ''' </summary>
    ''' <param name="Server">Nome del server su cui è allocato il database</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">ID dell'organizzazione</param>
    ''' <param name="Flag">ID del flag hardware da eliminare</param>
    Friend Sub SPFlag1HardwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)

        ' Follows the same sequence as SPFlag1HardwareElimina300 against the same procedure and
        ' differs only in how the final message is chosen.
        Dim ErroreConnessione As Boolean

        ' The same schema code as the 300 variant, so both methods call the same stored procedure.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPFlag1HardwareElimina).NomeOggetto

        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreConnessione = True
            Me.StringaErrore = e.Message

        End Try

        If ErroreConnessione = False Then

            ' The existence check is identical to the other methods. A missing procedure ends with
            ' the "not available for this version" resource message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch e As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = e.Message

            End Try

            If Me.ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure call so that the connection has no open reader.
                    .Close()
                End With

            End If

            If Me.ErroreFunzione = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = e.Message

                End Try

                If Me.ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Without an explicit Size, SqlClient refuses this variable-length output
                    ' parameter.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1Hardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ComandoSQL.ExecuteNonQuery()

                    Catch e As Exception
                        Me.ErroreFunzione = True
                        ' 1001 lets a caller tell an execution exception apart from the codes the
                        ' procedure returns, which are 1 or negative.
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = e.Message

                    End Try

                    If Me.ErroreFunzione = False Then
                        Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            ' Falls back to an empty string when the output cannot be converted to
                            ' String.
                            Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            Me.StringaErrore = ""
                        End Try

                        ' A return of 1 (deleted) is the only success here. 0 and negatives set
                        ' the error flag.
                        If Me.NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2 the message stays as the procedure's @StringaErrore text,
                        ' or empty. Every other returned code, including 1, gets its text from
                        ' StringaDescrizioneErrore30, given the procedure name and the code; -9,
                        ' for example, becomes StringaDescrizioneErrore30(NomeComando, -9). And
                        ' evaluates both comparisons, which is harmless here.
                        If (Me.NumeroErrore = -1) = False And (Me.NumeroErrore = -2) = False Then
                            Me.StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, Me.NumeroErrore)

                        End If

                    End If

                End If

            End If

            ' Runs whether or not the existence check or the execution succeeded, as long as Open
            ' did.
            ConnessioneSQL.Close()

        Else
            ' Opening failed, so the error text set in the Catch above is what the caller sees,
            ' with NumeroErrore 0.
            Me.ErroreFunzione = True
            Exit Sub

        End If

    End Sub

#End Region

#Region " Flag 2 Hardware "

    ''' <summary>
    ''' Crea o modifica un flag 2 hardware nel sistema
    ''' </summary>
    ''' <param name="Server">Nome del server su cui è allocato il database</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">ID dell'organizzazione</param>
    ''' <param name="Flag">ID del flag da creare o modificare</param>
    ''' <param name="Descrizione">Descrizione del flag</param>
    Friend Sub SPFlag2HardwareCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid, ByVal Descrizione As String)

        Dim ErroreConnessione As Boolean

        ' Targets the Flag 2 create-or-modify procedure. The same call either creates or updates,
        ' depending on the flag GUID the procedure receives.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPFlag2HardwareCreaOModifica).NomeOggetto

        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        ' The connection string depends only on the server and database arguments, so each call
        ' may target a different database.
        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreConnessione = True
            Me.StringaErrore = e.Message

        End Try

        If ErroreConnessione = False Then

            ' The procedure may be absent from some databases, so its presence is checked before
            ' any parameter is built.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch e As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = e.Message

            End Try

            If Me.ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Freeing the connection from the reader is needed before the stored procedure
                    ' command can run on it.
                    .Close()
                End With

            End If

            If Me.ErroreFunzione = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = e.Message

                End Try

                If Me.ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The 4000-character output size also limits the longest message the procedure
                    ' can return.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The organization GUID is passed unchanged, and the procedure decides whether
                    ' it exists (code -5) or is read-only (code -6).
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag2Hardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    ' The description is sent as non-Unicode VarChar with no Size set, so
                    ' SqlClient takes the length from the value passed in.
                    NomeParametroSQL = "@DescrizioneFlag2Hardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ComandoSQL.ExecuteNonQuery()

                        '@Ritorno()

                        '0                                   - Non utilizzato
                        '1                                   - Flag creato correttamente
                        '2                                   - Flag modificato correttamente

                        '-1                                  - Nessun errore
                        '-2                                  - Errore non gestito
                        '-3                                  - Fuori dai termini della licenza del SW
                        '-4                                  - Database in aggiornamento
                        '-5                                  - Organizzazione non presente
                        '-6                                  - Organizzazione di sola lettura
                        '-7                                  - Oggetto di sistema
                        '-8                                  - Oggetto non presente

                        '@StringaErrore                      - Dettaglio stringa errore solo in inserimento

                    Catch e As Exception
                        Me.ErroreFunzione = True
                        ' An exception from the procedure, such as a SQL error it raises, lands
                        ' here, and its message becomes StringaErrore.
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = e.Message

                    End Try

                    If Me.ErroreFunzione = False Then
                        ' Return codes 1 (created) and 2 (modified) both count as success in the
                        ' test below.
                        Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            ' A value that cannot be converted to String falls back to an empty
                            ' message.
                            Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            Me.StringaErrore = ""
                        End Try

                        ' A created or modified flag leaves ErroreFunzione False. For example, a
                        ' return of 2 sets NumeroErrore to 2 with no error.
                        If Me.NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Although its name ends in 300, this method takes its message from
                        ' StringaDescrizioneErrore30 for every code except -1 and -2. For example,
                        ' a return of 1 yields StringaDescrizioneErrore30(NomeComando, 1), while
                        ' -2 keeps the procedure's own @StringaErrore text.
                        If (Me.NumeroErrore = -1) = False And (Me.NumeroErrore = -2) = False Then
                            Me.StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, Me.NumeroErrore)

                        End If

                    End If

                End If

            End If

            ' The connection is closed here on every path that opened it, whether the call
            ' succeeded or not.
            ConnessioneSQL.Close()

        Else
            Me.ErroreFunzione = True
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Elimina un oggetto flag 2 hardware dal sistema
    ''' </summary>
    ''' <param name="Server">Nome del server su cui è allocato il database</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">ID dell'organizzazione</param>
    ''' <param name="Flag">ID del flag da eliminare</param>
    Friend Sub SPFlag2HardwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)

        Dim ErroreConnessione As Boolean

        ' Mirrors SPFlag1HardwareElimina300 for the Flag 2 delete procedure. Only the schema code
        ' and the flag parameter name differ.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPFlag2HardwareElimina).NomeOggetto

        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreConnessione = True
            Me.StringaErrore = e.Message

        End Try

        ' Every step below depends on an open connection. When Open has failed, control goes
        ' straight to the final Else.
        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is bracketed and dbo-qualified before object_id resolves it, so NomeComando
            ' is expected to be a bare procedure name.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch e As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = e.Message

            End Try

            If Me.ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed so that the command below can run on the same
                    ' connection.
                    .Close()
                End With

            End If

            If Me.ErroreFunzione = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = e.Message

                End Try

                If Me.ErroreFunzione = False Then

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

                    ' The flag GUID goes to @SIDFlag2Hardware. Because binding is by name, using
                    ' the Flag 1 parameter name here would not match the procedure.
                    NomeParametroSQL = "@SIDFlag2Hardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ComandoSQL.ExecuteNonQuery()

                        '@Ritorno()

                        '0                                   - Non utilizzato
                        '1                                   - Oggetto eliminato correttamente

                        '-1                                  - Nessun errore
                        '-2                                  - Errore non gestito
                        '-3                                  - Fuori dai termini della licenza del SW
                        '-4                                  - Database in aggiornamento
                        '-5                                  - Organizzazione non presente
                        '-6                                  - Organizzazione di sola lettura
                        '-7                                  - Oggetto di sistema
                        '-8                                  - Oggetto non presente
                        '-9                                  - Oggetto in uso

                        '@StringaErrore                      - Dettaglio stringa errore solo in inserimento

                    Catch e As Exception
                        Me.ErroreFunzione = True
                        ' Execution exceptions get 1001 and skip the mapping below, so
                        ' StringaErrore keeps the exception message.
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = e.Message

                    End Try

                    If Me.ErroreFunzione = False Then
                        ' The code meanings are listed above; only 1 means success.
                        Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            Me.StringaErrore = ""
                        End Try

                        ' Positive codes, here only 1, clear the flag. Zero and negatives set it.
                        If Me.NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example, -8 yields the "object does not exist" resource and -9 the
                        ' "assigned to at least one hardware object" resource. Case -1 leaves the
                        ' procedure's own text in place.
                        Select Case Me.NumeroErrore

                            Case -1
                            Case 1 : Me.StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -9 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                            Case -8 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4 : Me.StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3 : Me.StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' For example, a return of -2 becomes the generic resource text with "
                            ' (name [-2])" appended, which replaces whatever the procedure wrote
                            ' in @StringaErrore.
                            Case Else : Me.StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & Me.NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Reached after a successful Open whatever happened later, so the connection is always
            ' closed on those paths.
            ConnessioneSQL.Close()

        Else
            Me.ErroreFunzione = True
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Elimina un oggetto flag 2 hardware dal sistema
    ''' </summary>
    ''' <param name="Server">Nome del server su cui è allocato il database</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">ID dell'organizzazione</param>
    ''' <param name="Flag">ID del flag da eliminare</param>
    Friend Sub SPFlag2HardwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)

        Dim ErroreConnessione As Boolean

        ' Same procedure as SPFlag2HardwareElimina300; only the message mapping at the end
        ' differs.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPFlag2HardwareElimina).NomeOggetto

        Me.ErroreFunzione = False
        Me.NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreConnessione = True
            Me.StringaErrore = e.Message

        End Try

        If ErroreConnessione = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch e As Exception
                Me.ErroreFunzione = True
                Me.StringaErrore = e.Message

            End Try

            If Me.ErroreFunzione = False Then
                With TabellaSQL
                    ' A row means object_id found the procedure under dbo. The message is cleared
                    ' so that an earlier text cannot survive a successful call.
                    If .HasRows Then
                        Me.StringaErrore = ""
                        Me.ErroreFunzione = False
                    Else
                        Me.ErroreFunzione = True
                        Me.StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With

            End If

            If Me.ErroreFunzione = False Then

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    Me.ErroreFunzione = True
                    Me.StringaErrore = e.Message

                End Try

                If Me.ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ' The output message starts empty and is overwritten by whatever the procedure
                    ' assigns.
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag2Hardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Organization and flag are the only inputs, so the procedure itself decides
                    ' between codes -5 to -9.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ComandoSQL.ExecuteNonQuery()

                    Catch e As Exception
                        Me.ErroreFunzione = True
                        ' 1001 never comes from the procedure's code list, so a caller can tell
                        ' that execution threw.
                        Me.NumeroErrore = 1001
                        Me.StringaErrore = e.Message

                    End Try

                    If Me.ErroreFunzione = False Then
                        ' When the procedure leaves @Ritorno at its initial 0, the code counts as
                        ' an error in the test below.
                        Me.NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

                        Try
                            Me.StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch e As Exception
                            Me.StringaErrore = ""
                        End Try

                        ' Only 1 (deleted) clears the flag.
                        If Me.NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example, a return of -9 gives
                        ' StringaDescrizioneErrore30(NomeComando, -9) as the message, while -1 and
                        ' -2 keep the procedure's @StringaErrore text, or an empty string when it
                        ' could not be read.
                        If (Me.NumeroErrore = -1) = False And (Me.NumeroErrore = -2) = False Then
                            Me.StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, Me.NumeroErrore)

                        End If

                    End If

                End If

            End If

            ' Closed whether the check, the parameter setup or the execution failed, as long as
            ' the connection was opened.
            ConnessioneSQL.Close()

        Else
            ' Only a failed Open reaches this branch. ErroreFunzione is set here because the Catch
            ' above set only ErroreConnessione.
            Me.ErroreFunzione = True
            Exit Sub

        End If

    End Sub

#End Region

#End Region

End Class

' Wraps three SQL Server stored procedures: create-or-modify of a print module (303 variant only),
' and create-or-modify and delete of a file extension (302 and 303 variants each). Every method
' opens its own connection from Server and DataBase and checks sysobjects that the procedure named
' in the schema table exists under dbo. It then calls that procedure with @Ritorno and
' @StringaErrore as output parameters, followed by the inputs. Nothing is returned: the outcome is
' left in ErroreFunzione, NumeroErrore and StringaErrore, which live outside the methods and are
' overwritten by the next call. The 302 variants turn return codes into text with their own Select
' Case over resource strings. The 303 variants pass every code other than Positivo or Negativo to
' FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " PARTE PRIVATA DELLA CLASSE"

#Region "UNIONE INTERNAL"
    ''' <summary>
    ''' Creates or modifies a print module through a stored procedure, sending the module's Guid,
    ''' description, type and page width and height. On return, ErroreFunzione is False only when
    ''' the procedure reported a positive code.
    ''' </summary>
    Friend Sub SPModuloStampaCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDModuloStampa As System.Guid, ByVal DescrizioneModuloStampa As String, ByVal TipoModulo As Short, ByVal PaginaWidth As Integer, ByVal PaginaHeight As Integer)

        ' The procedure name comes from the schema table, not a literal. The same NomeComando is
        ' used for the existence check, as the command text, and inside any error description, so
        ' all three always refer to the same object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPModuloStampaCreaOModifica).NomeOggetto

        'Mi preparo alla gestione degli errori
        ErroreFunzione = False
        ' Only the flag and the number are reset here. StringaErrore keeps the previous call's
        ' text until one of the steps below writes it.
        NumeroErrore = 0

        'Creo e apro la connessione
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        ' This flag is separate from ErroreFunzione, so an open failure skips every database step
        ' and is only turned into ErroreFunzione = True in the final Else.
        Dim ErroreConnessione As Boolean = False

        Try
            ' On failure the driver's message goes to StringaErrore and NumeroErrore stays 0, so a
            ' caller sees error code 0 with that text.
            Connessione.Open()
        Catch ErrConnessione As Exception
            ErroreConnessione = True
            StringaErrore = ErrConnessione.Message
        End Try

        'Se non si sono verificati problemi durante il collegamento ....
        If Not ErroreConnessione Then

            'Verifico l'esistenza dell'oggetto all'interno del database
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so the WHERE matches no rows
            ' rather than raising an error.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' The name is bracketed and schema-qualified: for NomeComando "SPX" the value is
            ' "[dbo].[SPX]". It is sent as a parameter rather than concatenated into the query
            ' text.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ErrSql As Exception
                ErroreFunzione = True
                StringaErrore = ErrSql.Message
            End Try

            'Se non ci sono problemi
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row means the procedure exists. No rows means this database lacks it,
                    ' and the resource message is stored so that the call below is skipped.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the connection is reused, because SqlClient
                    ' refuses a second command on a connection that still has an open DataReader
                    ' (unless MARS is enabled).
                    .Close()
                End With
            End If

            'Se anche l'oggetto è presente, proseguo con la creazione/modifica
            If Not ErroreFunzione Then

                Try
                    ' Comando is replaced, not reused, so the @NomeOggetto parameter of the check
                    ' query does not travel with the stored-procedure call.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ErrSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ErrSQL.Message
                End Try

                If Not ErroreFunzione Then

                    ' ----- PARAMETRI DI RITORNO -----
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' Output parameters start at 0 and an empty string, so these are the values
                    ' read back if the procedure never assigns them.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size. Without it
                    ' SqlClient rejects the call, and 4000 matches the largest nvarchar the
                    ' procedure can return.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' ----- PARAMETRI DI INPUT -----

                    ' il campo  @SIDModuloStampa uniqueidentifier,

                    NomeParametroSQL = "@SIDModuloStampa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Guid is sent unchanged as the procedure's identifier for the module.
                    ' Whether it creates a new row or changes an existing one is decided
                    ' server-side.
                    Comando.Parameters(NomeParametroSQL).Value = SIDModuloStampa

                    ' il campo  @DescrizioneModuloStampa varchar(255),

                    NomeParametroSQL = "@DescrizioneModuloStampa"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneModuloStampa

                    ' il campo  @TipoModulo smallint,

                    NomeParametroSQL = "@TipoModulo"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Short maps directly onto smallint, so no range check is needed here.
                    Comando.Parameters(NomeParametroSQL).Value = TipoModulo

                    ' il campo  @PaginaWidth int,

                    NomeParametroSQL = "@PaginaWidth"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = PaginaWidth

                    ' il campo  @PaginaHeight int

                    NomeParametroSQL = "@PaginaHeight"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = PaginaHeight

                    Try
                        ' A failure here sets the fixed code 1001 with the exception text. The
                        ' output parameters are then not read, because the block below is skipped.
                        Comando.ExecuteNonQuery()
                    Catch ErrSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ErrSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The procedure's return code becomes NumeroErrore. Its sign drives
                        ' ErroreFunzione just below.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' If the procedure left @StringaErrore as NULL, converting DBNull to
                            ' String throws. The catch turns that case into an empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ErrSQL As Exception
                            StringaErrore = ""
                        End Try
                        ' Only a strictly positive code counts as success. For example, @Ritorno 5
                        ' gives ErroreFunzione False, while 0 or -3 give True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For Positivo and Negativo the procedure's own text is kept. Every other
                        ' code has its text replaced by the shared description function, which is
                        ' keyed on the procedure name and the code.
                        If NumeroErrore <> CodiciErrore30.Positivo And NumeroErrore <> CodiciErrore30.Negativo Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' The connection is closed only on the path where it was opened.
            Connessione.Close()
        Else
            ' Reached only when Open failed. StringaErrore already holds the connection error.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Creates or modifies a file extension record with its icon bytes and notes. The 302 variant
    ''' translates return codes locally instead of calling the shared description function.
    ''' </summary>
    Friend Sub SPEstensioneFileCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal Estensione As String, ByVal Icona() As Byte, ByVal NoteEstensione As String)

        ' The schema code is the same one the 303 variant uses, so both versions call the same
        ' stored procedure name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPEstensioneFileCreaOModifica).NomeOggetto

        'Mi preparo alla gestione degli errori
        ErroreFunzione = False
        ' As in every method here, StringaErrore is not cleared at this point and is overwritten
        ' by a later step.
        NumeroErrore = 0

        'Creo e apro la connessione
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean = False

        Try
            ' An open failure leaves NumeroErrore at 0 and puts the driver message in
            ' StringaErrore. ErroreFunzione becomes True in the closing Else.
            Connessione.Open()
        Catch ErrConnessione As Exception
            ErroreConnessione = True
            StringaErrore = ErrConnessione.Message
        End Try

        'Se non si sono verificati problemi durante il collegamento ....
        If Not ErroreConnessione Then

            'Verifico l'esistenza dell'oggetto all'interno del database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' The check uses the "[dbo].[name]" form, so only a procedure in the dbo schema counts
            ' as present.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ErrSql As Exception
                ErroreFunzione = True
                StringaErrore = ErrSql.Message
            End Try

            'Se non ci sono problemi
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' An empty result means this database version lacks the procedure. The call is
                    ' skipped and the resource message is stored.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before ExecuteNonQuery runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            'Se anche l'oggetto è presente, proseguo con la creazione/modifica
            If Not ErroreFunzione Then
                Try
                    ' CommandType.StoredProcedure makes NomeComando be read as a procedure name,
                    ' with parameters bound by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ErrSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ErrSQL.Message
                End Try

                If Not ErroreFunzione Then

                    ' ----- PARAMETRI DI RITORNO -----

                    'ALTER PROCEDURE [SPEstensioneFileCreaOModifica] (@Ritorno int = 0 output, @StringaErrore nvarchar(4000) = '' output, @EstensioneFile varchar(3), @Icona image, @NoteEstensione varchar(255))

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A Size is required for the nvarchar output parameter, or SqlClient refuses
                    ' to execute.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' ----- PARAMETRI DI INPUT -----

                    ' @EstensioneFile varchar(3),

                    ' chiave primaria - assicurarsi sia formattata giusta con il rimepimento del
                    ' carattere di spazio
                    NomeParametroSQL = "@EstensioneFile"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Estensione is passed exactly as received; this method does not pad, trim or
                    ' check its length before sending.
                    Comando.Parameters(NomeParametroSQL).Value = Estensione

                    ' @Icona image,

                    NomeParametroSQL = "@Icona"
                    ' The byte array goes to the procedure's image-typed parameter as raw binary.
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Icona

                    ' @NoteEstensione varchar(255)

                    NomeParametroSQL = "@NoteEstensione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteEstensione


                    Try
                        ' An exception from the procedure or the server is recorded as
                        ' NumeroErrore 1001 together with its message.
                        Comando.ExecuteNonQuery()
                    Catch ErrSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ErrSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The sign of the return code decides success; the Select Case below
                        ' decides only the text.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' A NULL @StringaErrore cannot convert to String, so it is caught and
                            ' replaced with an empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ErrSQL As Exception
                            StringaErrore = ""
                        End Try
                        ' For example, @Ritorno 0 or any negative value leaves ErroreFunzione
                        ' True, even when StringaErrore was filled with a success message below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Positivo and Negativo keep whatever text the procedure returned. Known
                        ' create, modify, update-in-progress and licence codes are mapped to fixed
                        ' resource texts. Any other code falls to Case Else.
                        Select Case NumeroErrore
                            Case CodiciErrore30.Positivo

                            Case CodiciErrore30.Negativo

                            Case CodiciErrore30.OggettoCreatoCorrettamente
                                ' The procedure's own message is discarded in favour of the
                                ' localized resource text.
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case CodiciErrore30.OggettoModificatoCorrettamente
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case CodiciErrore30.AggiornamentoProgrammaInCorso
                                ' This is returned when the procedure reports that the database is
                                ' being updated, so the caller can tell it apart from a data
                                ' error.
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case CodiciErrore30.ComandoNonPermessoDallaLicenzaInUso
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' For NomeComando "SPX" and code 77, the unspecified-error
                                ' resource text is followed by " (SPX [77])". The procedure name
                                ' and code stay visible in the message.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed only after a successful Open, on this branch.
            Connessione.Close()
        Else
            ' The connection never opened, so the only explanation available is the driver message
            ' saved earlier.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Performs the same create-or-modify of a file extension with icon and notes as the 302
    ''' variant. It differs only in how non-Positivo/Negativo codes become text: here through
    ''' FunzioniComuni30.
    ''' </summary>
    Friend Sub SPEstensioneFileCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Estensione As String, ByVal Icona() As Byte, ByVal NoteEstensione As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPEstensioneFileCreaOModifica).NomeOggetto

        'Mi preparo alla gestione degli errori
        ErroreFunzione = False
        ' ErroreFunzione and NumeroErrore are reset, so values from a previous call cannot leak
        ' into this one.
        NumeroErrore = 0

        'Creo e apro la connessione
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean = False

        Try
            Connessione.Open()
        Catch ErrConnessione As Exception
            ErroreConnessione = True
            ' The connection error text is kept; NumeroErrore remains 0 for this failure.
            StringaErrore = ErrConnessione.Message
        End Try

        'Se non si sono verificati problemi durante il collegamento ....
        If Not ErroreConnessione Then

            'Verifico l'esistenza dell'oggetto all'interno del database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' "[dbo].[name]" is passed as a parameter to object_id, so a missing procedure yields
            ' no rows instead of an exception.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ErrSql As Exception
                ErroreFunzione = True
                StringaErrore = ErrSql.Message
            End Try

            'Se non ci sono problemi
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' The stored procedure call below is skipped, and this text tells the
                        ' caller the database does not have the procedure.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the stored procedure command
                    ' created next.
                    .Close()
                End With
            End If

            'Se anche l'oggetto è presente, proseguo con la creazione/modifica
            If Not ErroreFunzione Then
                Try
                    ' A fresh SqlCommand is built so that only the procedure's own parameters are
                    ' sent.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ErrSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ErrSQL.Message
                End Try

                If Not ErroreFunzione Then

                    ' ----- PARAMETRI DI RITORNO -----
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Without this Size, SqlClient would reject the variable-length output
                    ' parameter at execution.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' ----- PARAMETRI DI INPUT -----

                    ' @EstensioneFile varchar(3),

                    ' chiave primaria - assicurarsi sia formattata giusta con il rimepimento del
                    ' carattere di spazio
                    NomeParametroSQL = "@EstensioneFile"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The extension string goes out unchanged, and the database applies its
                    ' varchar rules to it.
                    Comando.Parameters(NomeParametroSQL).Value = Estensione

                    ' @Icona image,

                    NomeParametroSQL = "@Icona"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Icon bytes are sent as an image-typed parameter.
                    Comando.Parameters(NomeParametroSQL).Value = Icona

                    ' @NoteEstensione varchar(255)

                    NomeParametroSQL = "@NoteEstensione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteEstensione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ErrSQL As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure raised while executing, as opposed to a code the
                        ' procedure returned itself.
                        NumeroErrore = 1001
                        StringaErrore = ErrSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Read only after a successful execution, because output values are filled
                        ' in once the call completes.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' A DBNull output would make this assignment throw, so the catch falls
                            ' back to an empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ErrSQL As Exception
                            StringaErrore = ""
                        End Try
                        ' A strictly positive return is success. Zero and negatives set
                        ' ErroreFunzione True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Positivo and Negativo keep the procedure's text. Every other code,
                        ' including the create and modify success codes, gets the text from
                        ' StringaDescrizioneErrore30.
                        If NumeroErrore <> CodiciErrore30.Positivo And NumeroErrore <> CodiciErrore30.Negativo Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' The connection is closed on the path where Open succeeded.
            Connessione.Close()
        Else
            ' The connection failed to open. StringaErrore already carries the driver message, and
            ' NumeroErrore is 0.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes a file extension by its key through a stored procedure. Blocking return codes, such
    ''' as documents still linked elsewhere, are mapped to resource messages here.
    ''' </summary>
    Friend Sub SPEstensioneFileElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Estensione As String)

        ' The delete procedure name also comes from the schema table, with the code shared by the
        ' 303 variant.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPEstensioneFileElimina).NomeOggetto

        'Mi preparo alla gestione degli errori
        ErroreFunzione = False
        ' Resetting ErroreFunzione and NumeroErrore first keeps a failed earlier call from
        ' colouring this result.
        NumeroErrore = 0

        'Creo e apro la connessione
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean = False

        Try
            Connessione.Open()
        Catch ErrConnessione As Exception
            ErroreConnessione = True
            ' The open failure is recorded as text only. ErroreFunzione is set True at the end of
            ' the method.
            StringaErrore = ErrConnessione.Message
        End Try

        'Se non si sono verificati problemi durante il collegamento ....
        If Not ErroreConnessione Then

            'Verifico l'esistenza dell'oggetto all'interno del database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' The bracketed dbo name is resolved by object_id. A missing procedure matches no
            ' sysobjects row.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ErrSql As Exception
                ErroreFunzione = True
                StringaErrore = ErrSql.Message
            End Try

            'Se non ci sono problemi
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' The presence of any row is enough; the row contents are never read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the delete command can use the
                    ' connection.
                    .Close()
                End With
            End If

            'Se anche l'oggetto è presente, proseguo con l'eliminazione
            If Not ErroreFunzione Then
                Try
                    ' The stored procedure command replaces the check query's command, with its
                    ' own parameter set.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ErrSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ErrSQL.Message
                End Try

                If Not ErroreFunzione Then

                    ' ----- PARAMETRI DI RITORNO -----
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An explicit Size is needed for the nvarchar output parameter to be accepted.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' @EstensioneFile varchar(3),

                    ' chiave primaria - assicurarsi sia formattata giusta con il rimepimento del
                    ' carattere di spazio
                    NomeParametroSQL = "@EstensioneFile"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Estensione is the only input and identifies the row to delete. It is sent as
                    ' received.
                    Comando.Parameters(NomeParametroSQL).Value = Estensione

                    Try
                        ' Server-side errors, such as constraint violations, arrive here as
                        ' exceptions and are recorded as 1001.
                        Comando.ExecuteNonQuery()
                    Catch ErrSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ErrSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The procedure's return code decides both ErroreFunzione and the message
                        ' chosen below.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' A NULL message from the procedure is turned into an empty string by
                            ' the catch.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ErrSQL As Exception
                            StringaErrore = ""
                        End Try
                        ' For example, @Ritorno 2 gives ErroreFunzione False, while -1 gives True,
                        ' regardless of which message the Select Case picks.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Positivo and Negativo have empty branches, so the procedure's own
                        ' text stays.
                        Select Case NumeroErrore
                            Case CodiciErrore30.Positivo
                            Case CodiciErrore30.Negativo

                            ' Each of the following codes overwrites the procedure's text with a
                            ' fixed localized message. The linked-document cases each name a
                            ' different kind of associated item that prevents the delete.
                            Case CodiciErrore30.OggettoEliminatoCorrettamente
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case CodiciErrore30.EsisteDocumentoAssociatoAServizioEnterprise
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_servizio_enterprise
                            Case CodiciErrore30.EsisteDocumentoAssociatoAModello
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_modello_hardware
                            Case CodiciErrore30.EsisteDocumentoAssociatoATicket
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_ticket_di_assistenza
                            Case CodiciErrore30.EsisteDocumentoAssociatoAlServizioHardware
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Esiste_almeno_un_documento_di_questo_tipo_associato_ad_un_oggetto_hardware
                            Case CodiciErrore30.EsisteDocumentoAssociatoALLoggetto
                                ' This code is answered with the resource text whose name says the
                                ' object does not exist.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case CodiciErrore30.AggiornamentoProgrammaInCorso
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case CodiciErrore30.ComandoNonPermessoDallaLicenzaInUso
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Any code not listed, including 1001 or 0, cannot reach here,
                                ' because this block runs only after a successful execute.
                                ' Unlisted procedure codes such as 77 produce the
                                ' unspecified-error text with " (name [77])" appended.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed on the branch where it was opened.
            Connessione.Close()
        Else
            ' ErroreFunzione reports the connection failure; its message was stored when Open
            ' threw.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes a file extension by key like the 302 variant, but delegates message text for codes
    ''' other than Positivo and Negativo to FunzioniComuni30.
    ''' </summary>
    Friend Sub SPEstensioneFileElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Estensione As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPEstensioneFileElimina).NomeOggetto

        'Mi preparo alla gestione degli errori
        ErroreFunzione = False
        ' Only the flag and the code are reset; StringaErrore is set by whichever step below runs.
        NumeroErrore = 0

        'Creo e apro la connessione
        Dim Connessione As SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean = False

        Try
            Connessione.Open()
        Catch ErrConnessione As Exception
            ErroreConnessione = True
            ' A failed Open keeps NumeroErrore 0 and stores the driver message.
            StringaErrore = ErrConnessione.Message
        End Try

        'Se non si sono verificati problemi durante il collegamento ....
        If Not ErroreConnessione Then

            'Verifico l'esistenza dell'oggetto all'interno del database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' The schema-qualified, bracketed name is passed to object_id as a parameter value.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ErrSql As Exception
                ErroreFunzione = True
                StringaErrore = ErrSql.Message
            End Try

            'Se non ci sono problemi
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' No row means the procedure is absent, so the delete is not attempted.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed so the same connection can run the delete procedure.
                    .Close()
                End With
            End If

            'Se anche l'oggetto è presente, proseguo con l'eliminazione
            If Not ErroreFunzione Then
                Try
                    ' A new command object is created for the procedure, separate from the check
                    ' query.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ErrSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = ErrSQL.Message
                End Try

                If Not ErroreFunzione Then

                    ' ----- PARAMETRI DI RITORNO -----
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' This Size lets SqlClient accept the variable-length output parameter.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' @EstensioneFile varchar(3),

                    ' chiave primaria - assicurarsi sia formattata giusta con il rimepimento del
                    ' carattere di spazio
                    NomeParametroSQL = "@EstensioneFile"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The key is sent exactly as given by the caller.
                    Comando.Parameters(NomeParametroSQL).Value = Estensione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ErrSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        ' 1001 distinguishes an exception during execution from codes returned by
                        ' the procedure.
                        StringaErrore = ErrSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Output parameters are valid only after ExecuteNonQuery completes, which
                        ' is why they are read here.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' NULL from the procedure turns into an empty string through the
                            ' catch.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ErrSQL As Exception
                            StringaErrore = ""
                        End Try
                        ' Only values above zero count as success; for example, 0 sets
                        ' ErroreFunzione True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' "And" evaluates both comparisons. The shared description replaces the
                        ' text for every code except Positivo and Negativo.
                        If NumeroErrore <> CodiciErrore30.Positivo And NumeroErrore <> CodiciErrore30.Negativo Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' The connection is closed only on the path where it was opened.
            Connessione.Close()
        Else
            ' The connection could not be opened, and the saved driver message explains why.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#End Region

End Class

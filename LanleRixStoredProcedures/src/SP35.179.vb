' Four Friend methods of SP35 call the same stored procedure, the one Schema_internal lists under
' CodiceOggetto35.LX002, and each returns a different output from it: a licence configuration, an
' expiry date, a pass/fail licence check and a count. Each method follows the same path. It opens
' a connection from StringaConnessione, confirms through sysobjects that the procedure exists in
' dbo, builds a stored-procedure command with two Int inputs and six outputs, executes it, reads
' one output and closes the connection. Results and errors also come back through class-level
' fields shared by all four methods, such as ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal. Each call overwrites these fields, so a caller must read them straight
' after the call and before invoking another of these methods. Because the working fields are
' shared too, calls on one instance must not overlap.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.StoredProcedures.Schema35
Partial Public Class SP35

#Region "  3.5.0 "

    '       *****************************************************
    '       *                                                   *
    '       *   LX002_DatabaseLeggiConfigurazioneApplicazione   *
    '       *                 Virtuale350                       *
    '       *                                                   *
    '       *****************************************************


    Friend Function LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale350(ByVal NomeServer As String,
                                                               ByVal NomeDataBase As String) As ConfigurazioneLanleRix

        ' Maps @O_P05 to a licence configuration: 1, 2 and 3 give SMALLBUSINESS, STANDARD and
        ' ENTERPRISE directly. A 0 leads to a second query on the EmulazioneDemo column of the
        ' Configurazione table. For example, an @O_P05 of 2 returns
        ' ConfigurazioneLanleRix.STANDARD with no further query. A result is returned even after a
        ' failure, so the caller must check ErroreFunzione_internal before trusting it.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ComandoTipologiaLicenza As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim Configurazione As Integer
        ' Left unassigned on every error path before the Select Case, and for an @O_P05 outside 0
        ' to 3. In those cases the function returns the enum's zero value, and the out-of-range
        ' case sets no error flag.
        Dim TipologiaLicenza As ConfigurazioneLanleRix
        'Inizializzazione ErroreFunzione

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX002).NomeOggetto
        ' Reset at the start because these are class fields that still hold the previous call's
        ' outcome. StringaErrore_internal is not cleared here; only the steps below overwrite it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Creazione Connessione
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'Apertura Connessione
        Try
            ' A failed Open is recorded in the local ErroreConnessione, not in
            ' ErroreFunzione_internal. The shared flag is set in the final Else branch, which
            ' skips every database step.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then
            'Verify Exists Oggetto
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a name it cannot resolve, so the query then yields no
            ' rows. Only whether a row exists is used from this result.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' Wrapping the name as [dbo].[name] makes object_id resolve it in the dbo schema, even
            ' when it holds spaces or reserved words. The name travels as an nvarchar parameter
            ' instead of being spliced into the SQL text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                ' The reader is stored in the shared TabellaSQL_internal field and must be closed
                ' before this connection runs another command. A SqlConnection without MARS allows
                ' only one open reader at a time.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Any row means the procedure exists. No row becomes the localized "not
                    ' available for this version" error, and the stored procedure is then never
                    ' called.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With
                ' Closed only when ExecuteReader succeeded. On failure the field was not
                ' reassigned and still holds whatever an earlier call left in it.
                TabellaSQL_internal.Close()
            End If
            If ErroreFunzione_internal = False Then

                'Creazione Comando
                Try
                    ' Comando is reused: from here it holds the stored-procedure call named by
                    ' NomeComando_internal, not the sysobjects query.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then


                    'I_P01
                    NomeParametroSQL_internal = "@I_P01"
                    ' The inputs are 0 here. Only LX002_LicenzaLanleRix350 sends derived day and
                    ' month values in @I_P01 and @I_P02.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Add returns the new parameter, but value and direction are set by looking it
                    ' up again by name in Comando.Parameters. ParametroSQL_internal ends up
                    ' pointing at the same object and is not used further.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = 0
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'I_P02
                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = 0
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'O_P03
                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Output parameters get no value here; ADO.NET fills their Value properties
                    ' once ExecuteNonQuery returns.
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P04
                    NomeParametroSQL_internal = "@O_P04"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ' A variable-length output needs an explicit size, here 255 characters, or
                    ' ADO.NET rejects the command when it executes. This method never reads the
                    ' string.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal, 255)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P05
                    NomeParametroSQL_internal = "@O_P05"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P06
                    NomeParametroSQL_internal = "@O_P06"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P07
                    NomeParametroSQL_internal = "@O_P07"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P08
                    NomeParametroSQL_internal = "@O_P08"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' All six outputs are declared although this method reads only @O_P05, so
                    ' every method sends the procedure the same parameter list.
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    'Fine Creazione Parametri


                    'Esecuzione
                    Try
                        ' ExecuteNonQuery fits because the answers come back in output parameters,
                        ' not in a result set. A failure here is the only one that sets error
                        ' number 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        NumeroErrore_internal = 0
                        ' CInt needs the procedure to have set @O_P05. A DBNull in that parameter
                        ' makes CInt throw InvalidCastException, and this line is outside any Try.
                        Configurazione = CInt(Comando.Parameters("@O_P05").Value)
                        ' Only case 0 needs another round trip; the other three cases are settled
                        ' by @O_P05 alone.
                        Select Case Configurazione
                            Case 0 'Demo
                                ' Set before the query, so DEMO is returned if the Configurazione
                                ' read fails or finds no row. In both cases
                                ' ErroreFunzione_internal is True.
                                TipologiaLicenza = ConfigurazioneLanleRix.DEMO
                                StringaSQL_internal = "Select EmulazioneDemo from Configurazione"
                                ' Runs on the still-open connection. This works because the
                                ' sysobjects reader is already closed and ExecuteNonQuery left no
                                ' reader open.
                                ComandoTipologiaLicenza = New SqlCommand(StringaSQL_internal, Connessione)
                                Try
                                    TabellaSQL_internal = ComandoTipologiaLicenza.ExecuteReader
                                Catch ex As Exception
                                    ErroreFunzione_internal = True
                                    StringaErrore_internal = ex.Message
                                End Try

                                If ErroreFunzione_internal = False Then
                                    With TabellaSQL_internal
                                        If .HasRows = True Then
                                            .Read()
                                            ' GetByte needs a tinyint column, otherwise it
                                            ' throws InvalidCastException. The byte is cast
                                            ' straight to ConfigurazioneLanleRix, so stored values
                                            ' must match the enum's members. Only the first row
                                            ' is read.
                                            TipologiaLicenza = CType(.GetByte(0), Global.LanleRix.StoredProcedures.ConfigurazioneLanleRix)
                                        Else
                                            ' An empty Configurazione table counts as an error,
                                            ' yet DEMO, assigned above, is still what the function
                                            ' returns.
                                            StringaErrore_internal = My.Resources.Resources.La_tabella_Configurazione_non_ha_record
                                            ErroreFunzione_internal = True
                                        End If
                                        ' Reached only when ExecuteReader succeeded. It closes the
                                        ' reader whether or not a row was found.
                                        .Close()
                                    End With
                                End If
                            Case 1 'Small Business
                                TipologiaLicenza = ConfigurazioneLanleRix.SMALLBUSINESS
                            Case 2 'Standard
                                TipologiaLicenza = ConfigurazioneLanleRix.STANDARD
                            Case 3 'Enterprise
                                TipologiaLicenza = ConfigurazioneLanleRix.ENTERPRISE
                        End Select
                    End If


                End If 'Fine Creazione Comando


            End If
            ' Reached on every path where Open succeeded; when Open failed there is no connection
            ' to close.
            Connessione.Close()

        Else

            ' A connection failure sets only this flag and the message from Open.
            ' NumeroErrore_internal stays 0, so 1001 marks only a failed execution.
            ErroreFunzione_internal = True

        End If 'Fine Apertura

        Return TipologiaLicenza

    End Function

    '       *****************************************************
    '       *                                                   *
    '       *              LX002_DataScadenzaLicenza            *
    '       *                    Virtuale350                    *
    '       *                                                   *
    '       *****************************************************

    Friend Function LX002_DataScadenzaLicenza350(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String) As SqlDateTime



        ' Returns the @O_P08 DateTime output as a SqlDateTime. The call is built exactly as in the
        ' configuration method, with both inputs at 0, so only the output read differs. Every
        ' error path leaves ApplyTime at its default value. ErroreFunzione_internal is therefore
        ' the only way to tell a failure from a returned date.
        Dim ApplyTime As SqlDateTime
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean


        'Inizializzazione ErroreFunzione
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX002).NomeOggetto
        ' Same reset as in the other methods, so after return the flags describe only this call.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Creazione Connessione
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'Apertura Connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then
            'Verify Exists Oggetto
            StringaSQL_internal = "Select * from Sysobjects"
            ' As in the other methods, an unknown name gives no rows and leads to the "not
            ' available for this version" message below.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                ' The reader goes into the shared field and is closed before the stored procedure
                ' runs on the same connection.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With
                TabellaSQL_internal.Close()
            End If
            If ErroreFunzione_internal = False Then

                'Creazione Comando
                Try
                    ' The sysobjects command object is replaced; only the stored-procedure command
                    ' is executed from here on.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then


                    'I_P01
                    NomeParametroSQL_internal = "@I_P01"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = 0
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'I_P02
                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = 0
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'O_P03
                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P04
                    NomeParametroSQL_internal = "@O_P04"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal, 255)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P05
                    NomeParametroSQL_internal = "@O_P05"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P06
                    NomeParametroSQL_internal = "@O_P06"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P07
                    NomeParametroSQL_internal = "@O_P07"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P08
                    NomeParametroSQL_internal = "@O_P08"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' @O_P08 is the only output read here. The other five are declared only to
                    ' keep the parameter list identical across the four methods.
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    'Fine Creazione Parametri


                    'Esecuzione
                    Try
                        ' On failure, error number 1001 is set and ApplyTime keeps its default
                        ' value.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        NumeroErrore_internal = 0

                        ' CDate turns the returned object into a Date, which VB widens to
                        ' SqlDateTime through that type's implicit conversion. A DBNull output
                        ' makes CDate throw outside any Try.
                        ApplyTime = CDate(Comando.Parameters("@O_P08").Value)
                    End If

                End If 'Fine Creazione Comando


            End If
            Connessione.Close()

        Else

            ' Open failed, so nothing was executed and the default ApplyTime is returned below.
            ErroreFunzione_internal = True


        End If 'Fine Apertura

        Return ApplyTime

    End Function

    '       *****************************************************
    '       *                                                   *
    '       *               LX002_LicenzaLanleRix                  *
    '       *                 Virtuale350                       *
    '       *                                                   *
    '       *****************************************************
    Friend Function LX002_LicenzaLanleRix350(ByVal NomeServer As String,
                                        ByVal NomeDataBase As String) As Boolean
        ' Sends the procedure day and month values derived from today's date and reads back
        ' @O_P03. It returns True only when that value equals one derived from the current year.
        ' Unlike the other methods, it never writes NumeroErrore_internal, so that field may still
        ' hold a number from an earlier call. Every failure ends in a False result, not a special
        ' return value.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim Controllo1 As Integer
        Dim Controllo2 As Integer

        Dim DaysOfServer As Integer
        Dim DaysOfLicenseInstall As Integer
        Dim MonthOfServer As Integer
        Dim MonthOfLicenseInstall As Integer

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX002).NomeOggetto

        ' In VB, * binds tighter than Mod, so this is (Day * MOLTIPLICATORE) Mod DIVISORE1. The
        ' month line uses the same order with DIVISORE2. Both are computed before the connection
        ' is opened.
        DaysOfServer = (Date.Today.Day * MOLTIPLICATORE Mod DIVISORE1)
        MonthOfServer = (Date.Today.Month * MOLTIPLICATORE Mod DIVISORE2)

        ' Only the error flag is reset. There is no NumeroErrore_internal reset, unlike in the
        ' other three methods.
        ErroreFunzione_internal = False

        'Creazione Connessione
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apertura Connessione
        Try
            ' A failed Open still returns normally; it is turned into a False result through
            ' Controllo1 below.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then
            'Verify Exists Oggetto
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                ' The sysobjects reader shares the connection with the procedure call below, so it
                ' is closed first.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With
                TabellaSQL_internal.Close()
            End If
            If ErroreFunzione_internal = False Then

                'Creazione Comando
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then


                    'I_P01
                    NomeParametroSQL_internal = "@I_P01"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' These two inputs carry the date-derived values computed at the start, unlike
                    ' the zeros sent by the other methods.
                    Comando.Parameters(NomeParametroSQL_internal).Value = DaysOfServer
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'I_P02
                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = MonthOfServer
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'O_P03
                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P04
                    NomeParametroSQL_internal = "@O_P04"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal, 255)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P05
                    NomeParametroSQL_internal = "@O_P05"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P06
                    NomeParametroSQL_internal = "@O_P06"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P07
                    NomeParametroSQL_internal = "@O_P07"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P08
                    NomeParametroSQL_internal = "@O_P08"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    'Fine Creazione Parametri


                    'Esecuzione
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' No error number is set on failure here; the failure reaches the caller
                        ' as a False result through Controllo1.
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        ' @O_P03 is the only output used. The other outputs are declared so the
                        ' procedure receives its usual parameter list.
                        Controllo1 = CInt(Comando.Parameters("@O_P03").Value)
                    End If
                End If 'Fine Creazione Comando

            End If
            Connessione.Close()

        Else

            ErroreFunzione_internal = True


        End If 'Fine Apertura
        ' Any failure, including a failed Open or a missing procedure, forces Controllo1 to -1 so
        ' the comparison fails. VB Mod with a positive dividend and a positive divisor is never
        ' negative. So -1 cannot match Controllo2 as long as the year product and DIVISORECORRETTO
        ' are both positive.
        If ErroreFunzione_internal Then
            Controllo1 = -1
        End If

        ' The year is read here, after the database round trip, while day and month were read at
        ' the start. A call that spans midnight at year end therefore mixes values from two days.
        ' The parentheses give the same order of evaluation that * and Mod would have without
        ' them.
        Controllo2 = ((Date.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO)

        ' Exact match only. For example, if @O_P03 returns 5 and the year expression also yields
        ' 5, the result is True; any other value, including the -1 error value, gives False.
        If Controllo1 = Controllo2 Then
            LX002_LicenzaLanleRix350 = True
        Else
            LX002_LicenzaLanleRix350 = False
        End If
    End Function

    '       *****************************************************
    '       *                                                   *
    '       *              LX002_NumeroOggetti                  *
    '       *                 Virtuale350                       *
    '       *                                                   *
    '       *****************************************************

    Friend Function LX002_NumeroOggetti350(ByVal NomeServer As String,
                                         ByVal NomeDataBase As String) As Integer
        ' Returns the count held in @O_P06. The existence check and the zero inputs are the same
        ' as in the configuration and date methods. The procedure is executed twice in a row with
        ' the same parameters, and the outputs read come from the second run. If either run fails,
        ' ErroreFunzione_internal stays True and the result stays 0, but only a failed second run
        ' sets error number 1001.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Stays 0 whenever the function fails. A caller can tell that apart from a real count of 0
        ' only through ErroreFunzione_internal.
        Dim NumeroOggetti As Integer
        'Inizializzazione ErroreFunzione

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.LX002).NomeOggetto
        ' Reset here because the flag is shared; after the first run below, nothing clears it
        ' again.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Creazione Connessione
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        'Apertura Connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then
            'Verify Exists Oggetto
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try
                ' This reader only proves the procedure exists; it is closed before the command is
                ' rebuilt.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With
                TabellaSQL_internal.Close()
            End If
            If ErroreFunzione_internal = False Then

                'Creazione Comando
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then


                    'I_P01
                    NomeParametroSQL_internal = "@I_P01"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Both inputs are 0, matching the configuration and date methods.
                    Comando.Parameters(NomeParametroSQL_internal).Value = 0
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'I_P02
                    NomeParametroSQL_internal = "@I_P02"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = 0
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input

                    'O_P03
                    NomeParametroSQL_internal = "@O_P03"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P04
                    NomeParametroSQL_internal = "@O_P04"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal, 255)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P05
                    NomeParametroSQL_internal = "@O_P05"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P06
                    NomeParametroSQL_internal = "@O_P06"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P07
                    NomeParametroSQL_internal = "@O_P07"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                    'O_P08
                    NomeParametroSQL_internal = "@O_P08"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    'Fine Creazione Parametri


                    'Esecuzione
                    Try
                        ' A failure here sets the flag and message but no error number. If the
                        ' second run below then fails too, its message overwrites this one.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This second Try runs whatever the first run's outcome, because nothing
                        ' tests ErroreFunzione_internal between them.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    ' The flag is False here only when both runs succeeded, since nothing resets
                    ' it after a failed first run.
                    If ErroreFunzione_internal = False Then
                        NumeroErrore_internal = 0

                        ' CInt reads the value the second run left in @O_P06; a DBNull there would
                        ' make CInt throw outside any Try.
                        NumeroOggetti = CInt(Comando.Parameters("@O_P06").Value)
                    End If
                End If 'Fine Creazione Comando

            End If
            ' Closed on every path where Open succeeded, after both runs.
            Connessione.Close()

        Else

            ' Open failed, so neither run took place, NumeroErrore_internal stays 0 and the count
            ' returned below is 0.
            ErroreFunzione_internal = True
        End If 'Fine Apertura

        Return NumeroOggetti
    End Function

#End Region

End Class

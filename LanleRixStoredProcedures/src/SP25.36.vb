Imports System.Data.SqlClient

Partial Public Class SP25

    '****************** VARIABILI LOCALI ALL'OGGETTO *******************


    '****************** ROUTINES E FUNCTIONS *******************

    'DataBaseLicenzaBrariDex
    Friend Function DataBaseLicenzaBrariDex(ByVal Server As String, ByVal DataBase As String) As Boolean

        ' Asks the licence procedure LX005 to answer the day and month codes. The RALBETO add-on is
        ' accepted only when its reply in @Parametro1 equals the year code. Returns False on any
        ' failure, and the reason stays in StringaErrore.
        Dim ValoreRitorno As Boolean
        Dim ValoreLicenza As Integer

        Dim FunzioneConnessione As SqlConnection
        Dim FunzioneComando As SqlCommand

        Dim ErroreConnessione As Boolean


        'Nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX005).NomeOggetto

        'Valori di controllo della licenza
        Dim ValoreGiorno As Integer = (Date.Today.Day * MOLTIPLICATORE) Mod DIVISORE1
        ' Both codes follow the same pattern. On 15 March the day code is (15 * MOLTIPLICATORE)
        ' Mod DIVISORE1 and the month code is (3 * MOLTIPLICATORE) Mod DIVISORE2.
        Dim ValoreMese As Integer = (Date.Today.Month * MOLTIPLICATORE) Mod DIVISORE2

        'Inizializzazione variabili
        ErroreFunzione = False

        'Connessione al database
        FunzioneConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura della connessione
        Try
            FunzioneConnessione.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        'Se la connessione non è attiva
        If ErroreConnessione = True Then
            ErroreFunzione = True
            ' Open failed, so the jump goes past the Close at the Errore label; there is no open
            ' connection to close.
            GoTo DataBaseLicenzaBrariDexUscita
        End If

        'Verifica dell'esistenza dell'elemento
        StringaSQL = "Select * from Sysobjects"
        ' The procedure name travels as a parameter and is bracketed inside the SQL, so it never
        ' becomes part of the command text. object_id returns NULL for an unknown name, and the
        ' query then has no rows.
        StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        FunzioneComando = New SqlCommand(StringaSQL, FunzioneConnessione)
        ' If(NomeComando, "") always sends a value. A Nothing value would leave the parameter
        ' unsupplied and make the query fail instead of reporting the procedure as not available.
        FunzioneComando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))

        'Apertura della tabella dei parametri
        Try
            TabellaSQL = FunzioneComando.ExecuteReader
        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori in apertura lettore
        If ErroreFunzione = True Then
            ' ExecuteReader failed, so there is no reader to close; jump straight to closing the
            ' connection.
            GoTo DataBaseLicenzaBrariDexErrore
        End If

        'Verifica dell'esistenza del comando
        With TabellaSQL
            ' No row means the procedure is absent from this database, and that is reported as not
            ' available for this version.
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
        End With

        'Chiusura della tabella dei risultati
        TabellaSQL.Close()

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DataBaseLicenzaBrariDexErrore
        End If

        'Definizione della procedura
        Try
            ' The existence reader must be closed before this command runs. Without MARS a
            ' connection accepts only one open reader, and ExecuteNonQuery would fail.
            FunzioneComando = New SqlCommand(NomeComando, FunzioneConnessione)
            FunzioneComando.CommandType = CommandType.StoredProcedure

        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DataBaseLicenzaBrariDexErrore
        End If

        '***************************************************************************************
        'Parametro:     @Parametro1 
        'Tipo:          INT
        'Ritorno:       Valore di controllo della licenza
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro1"
        TipoParametroSQL = SqlDbType.Int
        ' Name and type must match the procedure's parameter. InputOutput lets the procedure
        ' overwrite @Parametro1 with its answer, which is read back after execution.
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = ValoreGiorno
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Parametro2 
        'Tipo:          INT
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro2"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = ValoreMese
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        'Esecuzione della procedura
        Try
            ' Output values of the parameters can be read only after ExecuteNonQuery returns.
            FunzioneComando.ExecuteNonQuery()
        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DataBaseLicenzaBrariDexErrore
        End If

        'Ritorno del valore del parametro
        ValoreLicenza = FunzioneComando.Parameters("@Parametro1").Value

' Every path after a successful Open passes here, success included, so the connection is closed
' exactly once.
DataBaseLicenzaBrariDexErrore:

        FunzioneConnessione.Close()

DataBaseLicenzaBrariDexUscita:

        ' Setting -1 replaces the default 0, so a failed call is compared as a fixed value rather
        ' than as 0.
        If ErroreFunzione = True Then
            ValoreLicenza = -1
        End If

        'Controllo del valore di licenza
        If ValoreLicenza = (Date.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
            ' The year code is taken from Date.Today here, after the call. The day and month codes
            ' were taken before it.
            ValoreRitorno = True
        Else
            ValoreRitorno = False
        End If

        Return ValoreRitorno

    End Function

    'DatabaseConfigurazioneApplicazione
    Friend Function DatabaseConfigurazioneApplicazione(ByVal Server As String, ByVal DataBase As String) As ConfigurazioneLanleRix

        ' Returns the edition in effect. That is the licensed one from @Tipo of procedure LX002,
        ' or, for a demo database, the edition it emulates as stored in
        ' Configurazione.EmulazioneDemo. If it fails before @Tipo is read, it returns the enum's
        ' zero value, and StringaErrore and NumeroErrore carry the reason.
        Dim ValoreRitorno As ConfigurazioneLanleRix
        Dim VersioneRitorno As Integer

        Dim FunzioneConnessione As SqlConnection
        Dim FunzioneComando As SqlCommand

        Dim ErroreConnessione As Boolean


        'Nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX002).NomeOggetto

        'Inizializzazione variabili
        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database
        FunzioneConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura della connessione
        Try
            FunzioneConnessione.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        'Se la connessione non è attiva
        If ErroreConnessione = True Then
            ErroreFunzione = True
            GoTo DatabaseConfigurazioneApplicazioneUscita
        End If

        'Verifica dell'esistenza dell'elemento
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        FunzioneComando = New SqlCommand(StringaSQL, FunzioneConnessione)
        FunzioneComando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))

        'Apertura della tabella dei parametri
        Try
            TabellaSQL = FunzioneComando.ExecuteReader
        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori in apertura lettore
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneErrore
        End If

        'Verifica dell'esistenza del comando
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
        End With

        'Chiusura della tabella dei risultati
        TabellaSQL.Close()

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneErrore
        End If

        'Definizione della procedura
        Try
            FunzioneComando = New SqlCommand(NomeComando, FunzioneConnessione)
            FunzioneComando.CommandType = CommandType.StoredProcedure

        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneErrore
        End If

        '***************************************************************************************
        'Parametro:     @Parametro1 
        'Tipo:          INT
        'Ritorno:       Versione di aggiornamento della struttura del database
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro1"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The same six parameters, with the same types, are sent by
        ' DatabaseConfigurazioneApplicazioneReale and DatabaseNumeroOggetti, which call the same
        ' procedure. All six are InputOutput and start at 0 or an empty string.
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Parametro2 
        'Tipo:          INT
        'Ritorno:       Numero di oggetti nel database
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro2"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Stringa
        'Tipo:          VARCHAR(255)
        'Ritorno:       Stringa da analizzare
        'Input/Output:  Input e output
        NomeParametroSQL = "@Stringa"
        TipoParametroSQL = SqlDbType.VarChar
        ' A size is needed for a VarChar output. Returned text longer than 255 characters is cut
        ' to 255.
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
        FunzioneComando.Parameters(NomeParametroSQL).Value = ""
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Tipo
        'Tipo:          INT
        'Ritorno:       Versione dimostrativa
        'Input/Output:  Input e output
        NomeParametroSQL = "@Tipo"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Numero1
        'Tipo:          INT
        'Ritorno:       Ritorno numerico 1
        'Input/Output:  Input e output
        NomeParametroSQL = "@Numero1"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Numero2
        'Tipo:          INT
        'Ritorno:       Ritorno numerico 2
        'Input/Output:  Input e output
        NomeParametroSQL = "@Numero2"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        'Esecuzione della procedura
        Try
            FunzioneComando.ExecuteNonQuery()
        Catch Ex As Exception
            ErroreFunzione = True
            ' 1001 marks a failure of the procedure call itself. It is reset to 0 once the call
            ' succeeds.
            NumeroErrore = 1001
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneErrore
        End If

        'Ritorno dei parametri dopo l'esecuzione
        NumeroErrore = 0

        'Ritorno del valore del parametro
        VersioneRitorno = FunzioneComando.Parameters("@Tipo").Value

        'Ritorno ragionato della versione
        Select Case VersioneRitorno
            'Il database è in configurazione dimostrativa, controlla la versione di uscita
            Case ConfigurazioneLanleRix.DEMO

                'Default della versione
                ValoreRitorno = ConfigurazioneLanleRix.DEMO

                'Lettura della versione emulata
                StringaSQL = "Select EmulazioneDemo from Configurazione"
                ' A demo database reports the edition it emulates: EmulazioneDemo of the first
                ' Configurazione row, converted to ConfigurazioneLanleRix. DEMO, set above, stays the
                ' result if this query fails or the table is empty.
                FunzioneComando = New SqlCommand(StringaSQL, FunzioneConnessione)

                'Apertura della tabella dei record
                Try
                    TabellaSQL = FunzioneComando.ExecuteReader
                Catch Ex As Exception
                    ErroreFunzione = True
                    StringaErrore = Ex.Message
                End Try

                'Se ci sono stati errori in apertura lettore
                If ErroreFunzione = True Then
                    GoTo DatabaseConfigurazioneApplicazioneErrore
                End If

                'Controllo della presenza della riga
                With TabellaSQL
                    If .HasRows = True Then
                        .Read()
                        ' GetByte requires the column to be tinyint. Its value is returned as it
                        ' is, even when it matches none of the four editions.
                        ValoreRitorno = .GetByte(0)
                    Else
                        StringaErrore = My.Resources.La_tabella_Configurazione_non_ha_record
                        ErroreFunzione = True
                    End If
                End With

                'Chiusura della tabella dei risultati
                TabellaSQL.Close()
                ' Clearing the field leaves no closed reader behind for later calls.
                TabellaSQL = Nothing

            ' A @Tipo outside the four editions matches no case and leaves ValoreRitorno at the
            ' enum's zero value.
            Case ConfigurazioneLanleRix.SMALLBUSINESS
                ValoreRitorno = ConfigurazioneLanleRix.SMALLBUSINESS
            Case ConfigurazioneLanleRix.STANDARD
                ValoreRitorno = ConfigurazioneLanleRix.STANDARD
            Case ConfigurazioneLanleRix.ENTERPRISE
                ValoreRitorno = ConfigurazioneLanleRix.ENTERPRISE
        End Select

DatabaseConfigurazioneApplicazioneErrore:

        FunzioneConnessione.Close()

DatabaseConfigurazioneApplicazioneUscita:

        Return ValoreRitorno

    End Function

    'DatabaseConfigurazioneApplicazioneReale
    Friend Function DatabaseConfigurazioneApplicazioneReale(ByVal Server As String, ByVal DataBase As String) As ConfigurazioneLanleRix

        ' Calls the same procedure with the same parameters as DatabaseConfigurazioneApplicazione,
        ' but returns the licensed edition from @Tipo without the emulation lookup. A demo
        ' database always yields DEMO here.
        Dim ValoreRitorno As ConfigurazioneLanleRix

        Dim FunzioneConnessione As SqlConnection
        Dim FunzioneComando As SqlCommand

        Dim ErroreConnessione As Boolean


        'Nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX002).NomeOggetto

        'Inizializzazione variabili
        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database
        FunzioneConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura della connessione
        Try
            FunzioneConnessione.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        'Se la connessione non è attiva
        If ErroreConnessione = True Then
            ErroreFunzione = True
            GoTo DatabaseConfigurazioneApplicazioneRealeUscita
        End If

        'Verifica dell'esistenza dell'elemento
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        FunzioneComando = New SqlCommand(StringaSQL, FunzioneConnessione)
        FunzioneComando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))

        'Apertura della tabella dei parametri
        Try
            TabellaSQL = FunzioneComando.ExecuteReader
        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori in apertura lettore
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneRealeErrore
        End If

        'Verifica dell'esistenza del comando
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
        End With

        'Chiusura della tabella dei risultati
        TabellaSQL.Close()

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneRealeErrore
        End If

        'Definizione della procedura
        Try
            FunzioneComando = New SqlCommand(NomeComando, FunzioneConnessione)
            FunzioneComando.CommandType = CommandType.StoredProcedure

        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneRealeErrore
        End If

        '***************************************************************************************
        'Parametro:     @Parametro1 
        'Tipo:          INT
        'Ritorno:       Versione di aggiornamento della struttura del database
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro1"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Parametro2 
        'Tipo:          INT
        'Ritorno:       Numero di oggetti nel database
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro2"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Stringa
        'Tipo:          VARCHAR(255)
        'Ritorno:       Stringa da analizzare
        'Input/Output:  Input e output
        NomeParametroSQL = "@Stringa"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
        FunzioneComando.Parameters(NomeParametroSQL).Value = ""
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Tipo
        'Tipo:          INT
        'Ritorno:       Versione dimostrativa
        'Input/Output:  Input e output
        NomeParametroSQL = "@Tipo"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Numero1
        'Tipo:          INT
        'Ritorno:       Ritorno numerico 1
        'Input/Output:  Input e output
        NomeParametroSQL = "@Numero1"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Numero2
        'Tipo:          INT
        'Ritorno:       Ritorno numerico 2
        'Input/Output:  Input e output
        NomeParametroSQL = "@Numero2"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        'Esecuzione della procedura
        Try
            FunzioneComando.ExecuteNonQuery()
        Catch Ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseConfigurazioneApplicazioneRealeErrore
        End If

        'Ritorno dei parametri dopo l'esecuzione
        NumeroErrore = 0

        'Ritorno ragionato della versione
        Select Case CInt(FunzioneComando.Parameters("@Tipo").Value)
            ' A @Tipo outside the four editions matches no case and leaves ValoreRitorno at the
            ' enum's zero value.
            Case ConfigurazioneLanleRix.DEMO
                ValoreRitorno = ConfigurazioneLanleRix.DEMO
            Case ConfigurazioneLanleRix.SMALLBUSINESS
                ValoreRitorno = ConfigurazioneLanleRix.SMALLBUSINESS
            Case ConfigurazioneLanleRix.STANDARD
                ValoreRitorno = ConfigurazioneLanleRix.STANDARD
            Case ConfigurazioneLanleRix.ENTERPRISE
                ValoreRitorno = ConfigurazioneLanleRix.ENTERPRISE
        End Select

DatabaseConfigurazioneApplicazioneRealeErrore:

        FunzioneConnessione.Close()

DatabaseConfigurazioneApplicazioneRealeUscita:

        Return ValoreRitorno

    End Function

    'DatabaseImpostaEmulazioneDemo
    Friend Sub DatabaseImpostaEmulazioneDemo(ByVal Server As String, ByVal DataBase As String, ByVal VersioneDemo As ConfigurazioneLanleRix)

        ' Asks procedure LX008 to store VersioneDemo as the edition a demo database emulates.
        ' Nothing is returned: the outcome is left in ErroreFunzione, NumeroErrore and
        ' StringaErrore.
        Dim FunzioneConnessione As SqlConnection
        Dim FunzioneComando As SqlCommand

        Dim ErroreConnessione As Boolean


        'Nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX008).NomeOggetto

        'Inizializzazione variabili
        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database
        FunzioneConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura della connessione
        Try
            FunzioneConnessione.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        'Se la connessione non è attiva
        If ErroreConnessione = True Then
            ErroreFunzione = True
            GoTo DatabaseImpostaEmulazioneDemoUscita
        End If

        'Verifica dell'esistenza dell'elemento
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        FunzioneComando = New SqlCommand(StringaSQL, FunzioneConnessione)
        FunzioneComando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))

        'Apertura della tabella dei parametri
        Try
            TabellaSQL = FunzioneComando.ExecuteReader
        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori in apertura lettore
        If ErroreFunzione = True Then
            GoTo DatabaseImpostaEmulazioneDemoErrore
        End If

        'Verifica dell'esistenza del comando
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
        End With

        'Chiusura della tabella dei risultati
        TabellaSQL.Close()

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseImpostaEmulazioneDemoErrore
        End If

        'Definizione della procedura
        Try
            FunzioneComando = New SqlCommand(NomeComando, FunzioneConnessione)
            FunzioneComando.CommandType = CommandType.StoredProcedure

        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseImpostaEmulazioneDemoErrore
        End If

        '***************************************************************************************
        'Parametro:     @Ritorno
        'Tipo:          SMALLINT
        'Ritorno:       Esito del controllo
        'Input/Output:  Input e output
        NomeParametroSQL = "@Ritorno"
        ' @Ritorno is a SMALLINT result code written by the procedure; 0 is sent in.
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Numero 
        'Tipo:          TINYINT
        'Ritorno:       Versione dimostrativa
        'Input/Output:  Valore di versione da settare
        NomeParametroSQL = "@Numero"
        TipoParametroSQL = SqlDbType.TinyInt
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' @Numero is input only and TINYINT, so VersioneDemo must have a value between 0 and 255.
        FunzioneComando.Parameters(NomeParametroSQL).Value = VersioneDemo

        'Esecuzione della procedura
        Try
            FunzioneComando.ExecuteNonQuery()
        Catch Ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseImpostaEmulazioneDemoErrore
        End If

        'Ritorno dei parametri dopo l'esecuzione
        NumeroErrore = FunzioneComando.Parameters("@Ritorno").Value

        'Controllo del numero di errore
        If NumeroErrore > 0 Then
            ' Any positive code counts as success. A 0, which stays when the procedure leaves
            ' @Ritorno unchanged, counts as an error and gets the unspecified message with the
            ' procedure name and code.
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' The message is set on success too; with code 1 it confirms the change.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Versione_modificata_correttamente
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -2
                StringaErrore = My.Resources.Impossibile_modificare_il_valore_Il_database_non_è_una_versione_dimostrativa
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
        End Select

DatabaseImpostaEmulazioneDemoErrore:

        FunzioneConnessione.Close()

DatabaseImpostaEmulazioneDemoUscita:

        If ErroreFunzione = True Then
            Return
        Else
            Return
        End If

    End Sub

    'DatabaseNumeroOggetti
    Friend Function DatabaseNumeroOggetti(ByVal Server As String, ByVal DataBase As String) As Integer

        ' Returns the value of @Numero1 from the LX002 procedure. @Parametro2 is sent but not read
        ' here. On failure it returns 0, the same as a zero count, so ErroreFunzione is what tells
        ' them apart.
        Dim ValoreRitorno As Integer
 
        Dim FunzioneConnessione As SqlConnection
        Dim FunzioneComando As SqlCommand

        Dim ErroreConnessione As Boolean


        'Nome comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX002).NomeOggetto

        'Inizializzazione variabili
        ErroreFunzione = False
        NumeroErrore = 0

        'Connessione al database
        FunzioneConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura della connessione
        Try
            FunzioneConnessione.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        'Se la connessione non è attiva
        If ErroreConnessione = True Then
            ErroreFunzione = True
            GoTo DatabaseNumeroOggettiUscita
        End If

        'Verifica dell'esistenza dell'elemento
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"
        FunzioneComando = New SqlCommand(StringaSQL, FunzioneConnessione)
        FunzioneComando.Parameters.AddWithValue("@NomeOggetto", If(NomeComando, ""))

        'Apertura della tabella dei parametri
        Try
            TabellaSQL = FunzioneComando.ExecuteReader
        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori in apertura lettore
        If ErroreFunzione = True Then
            GoTo DatabaseNumeroOggettiErrore
        End If

        'Verifica dell'esistenza del comando
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
        End With

        'Chiusura della tabella dei risultati
        TabellaSQL.Close()

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseNumeroOggettiErrore
        End If

        'Definizione della procedura
        Try
            FunzioneComando = New SqlCommand(NomeComando, FunzioneConnessione)
            FunzioneComando.CommandType = CommandType.StoredProcedure

        Catch Ex As Exception
            ErroreFunzione = True
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseNumeroOggettiErrore
        End If

        '***************************************************************************************
        'Parametro:     @Parametro1 
        'Tipo:          INT
        'Ritorno:       Versione di aggiornamento della struttura del database
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro1"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Parametro2 
        'Tipo:          INT
        'Ritorno:       Numero di oggetti nel database
        'Input/Output:  Input e output
        NomeParametroSQL = "@Parametro2"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Stringa
        'Tipo:          VARCHAR(255)
        'Ritorno:       Stringa da analizzare
        'Input/Output:  Input e output
        NomeParametroSQL = "@Stringa"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
        FunzioneComando.Parameters(NomeParametroSQL).Value = ""
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Tipo
        'Tipo:          INT
        'Ritorno:       Versione dimostrativa
        'Input/Output:  Input e output
        NomeParametroSQL = "@Tipo"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Numero1
        'Tipo:          INT
        'Ritorno:       Ritorno numerico 1
        'Input/Output:  Input e output
        NomeParametroSQL = "@Numero1"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        '***************************************************************************************
        'Parametro:     @Numero2
        'Tipo:          INT
        'Ritorno:       Ritorno numerico 2
        'Input/Output:  Input e output
        NomeParametroSQL = "@Numero2"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = FunzioneComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        FunzioneComando.Parameters(NomeParametroSQL).Value = 0
        FunzioneComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        'Esecuzione della procedura
        Try
            FunzioneComando.ExecuteNonQuery()
        Catch Ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Ex.Message
        End Try

        'Se ci sono stati errori
        If ErroreFunzione = True Then
            GoTo DatabaseNumeroOggettiErrore
        End If

        'Ritorno dei parametri dopo l'esecuzione
        NumeroErrore = 0

        'Ritorno del valore del parametro
        ValoreRitorno = FunzioneComando.Parameters("@Numero1").Value

DatabaseNumeroOggettiErrore:

        FunzioneConnessione.Close()

DatabaseNumeroOggettiUscita:

        Return ValoreRitorno

    End Function

End Class

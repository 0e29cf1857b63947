Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.Dati25


Partial Public Class SP25

    '******************************************************************************
    ' Variabili di classe
    '******************************************************************************

    '
    ' Variabili per la gestione errori
    '
    '
    ' Variabili per la gestione SQL
    '


    '******************************************************************************
    ' Procedure di gestione Log
    '******************************************************************************

    ' ****************************************************************************
    ' Procedura che aggiunge una riga di log ad LanleRix.RALBETO
    ' ****************************************************************************
    Friend Sub BrariDexNuovaRigaLog(ByVal Server As String, ByVal DataBase As String, _
                                    ByVal ServerConnettore As String, ByVal ServizioNT As String, _
                                    ByVal NumeroIndent As Byte, ByVal CodiceRiga As Byte, _
                                    ByVal TestoRiga As String, ByVal TipoOggetto As Byte, ByVal NomeOggetto As String)

        ' Imposta le variabili locali
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPBrariDexLogAggiungiLinea).NomeOggetto

        ' Inizializza le variabili del modulo
        ErroreFunzione = False
        ' Writes one log line through the LanleRix.RALBETO log procedure. The outcome is left in
        ' ErroreFunzione, NumeroErrore and StringaErrore, not returned. StringaErrore is not
        ' cleared here because every path below assigns it.
        NumeroErrore = 0

        ' Apre la connessione al database
        Dim ErroreConnessione As Boolean
        ' A new connection is built from Server and DataBase on every call; nothing stays open
        ' between calls.
        Dim DBSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CustomCommand As SqlCommand
        Try
            DBSQL.Open()

        Catch ex As Exception
            ' ErroreConnessione is a local Boolean that starts False, so only this Catch can set
            ' it.
            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        ' Controllo se la connessione è stata aperta
        If ErroreConnessione = False Then

            ' Controlla se la versione del database contiene la
            ' stored procedure selezionata
            ' **********************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeProcedura)"

            ' Apre il datareader
            CustomCommand = New SqlCommand(StringaSQL, DBSQL)
            ' The procedure name goes in as a parameter value, so the query text never changes.
            ' object_id returns NULL for a name it cannot resolve; the query then returns no rows
            ' and HasRows is False. The [dbo].[...] wrapping looks the name up in the dbo schema
            ' only.
            CustomCommand.Parameters.Add("@NomeProcedura", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                ' A failure here skips both the HasRows test and the procedure call, and leaves
                ' the query error in StringaErrore.
                TabellaSQL = CustomCommand.ExecuteReader()

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            ' Controllo se il datareader è stato aperto
            If ErroreFunzione = False Then

                ' Legge la tabella
                With TabellaSQL

                    ' Controllo se la tabella è vuota
                    If .HasRows Then
                        ' Clears a message left by an earlier step or an earlier call, since
                        ' StringaErrore is a field.
                        StringaErrore = ""
                        ErroreFunzione = False
                        ' Altrimenti la procedura selezionata non è supportata
                        ' dalla versione del database
                    Else
                        ' No row means this database does not define the procedure. The call is
                        ' skipped and NumeroErrore stays 0.
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiude il datareader
                    .Close()

                End With

            End If

            ' The reader on this connection was closed just above. The procedure call below runs
            ' on the same connection, and a command can only run once no reader is open on it, so
            ' that Close must stay before this point.
            If ErroreFunzione = True Then
                ' Errore
            Else

                ' Apre il comando
                Try
                    CustomCommand = New SqlCommand(NomeComando, DBSQL)
                    ' With StoredProcedure, CommandText is the bare procedure name and each
                    ' parameter is matched by name. The names added below must match the
                    ' procedure's declared parameters, but their order in the collection does not
                    ' matter.
                    CustomCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                ' Controllo se il comando è stato aperto
                If ErroreFunzione = False Then

                    ' Imposta il parametro (numero errore)
                    ' ******************************************************************
                    NomeParametroSQL = "@Ritorno"

                    ' Imposta il tipo di parametro
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)

                    ' Imposta il valore del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Value = 0

                    ' Imposta la direzione del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Imposta il parametro (nome del server dei connettori)
                    ' ******************************************************************
                    NomeParametroSQL = "@NomeServerConnettore"

                    ' Imposta il tipo di parametro
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Imposta il valore del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Value = ServerConnettore

                    ' Imposta il parametro (nome del servizio NT)
                    ' ******************************************************************
                    NomeParametroSQL = "@NomeServizioNT"

                    ' Imposta il tipo di parametro
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Imposta il valore del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Value = ServizioNT

                    ' Imposta il parametro (indent)
                    ' ******************************************************************
                    NomeParametroSQL = "@Indent"
                    ' Byte covers 0 to 255, the same range as TinyInt, so NumeroIndent, CodiceRiga
                    ' and TipoOggetto always fit.
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = NumeroIndent

                    ' Imposta il parametro (codice riga)
                    ' ******************************************************************
                    NomeParametroSQL = "@CodiceRiga"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = CodiceRiga

                    ' Imposta il parametro (testo riga)
                    ' ******************************************************************
                    NomeParametroSQL = "@RigaLog"
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = TestoRiga

                    ' Imposta il parametro (tipo oggetto)
                    ' ******************************************************************
                    NomeParametroSQL = "@TipoOggetto"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = TipoOggetto

                    ' Imposta il parametro (nome oggetto)
                    ' ******************************************************************
                    NomeParametroSQL = "@NomeOggetto"
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = NomeOggetto

                    ' Esegue il comando
                    Try
                        ' Any exception from the server or the connection lands in this Catch.
                        ' NumeroErrore 1001 keeps it apart from the procedure's own codes, and
                        ' @Ritorno is then not read.
                        CustomCommand.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    ' Controllo se il comando è stato eseguito con successo
                    If ErroreFunzione = False Then

                        ' Imposta il valore di ritorno
                        NumeroErrore = CInt(CustomCommand.Parameters("@Ritorno").Value)

                        ' Only a positive code counts as success, so 0 and every negative code set
                        ' ErroreFunzione. @Ritorno starts at 0, so a procedure that never writes
                        ' it ends here as a failure with the unspecified-error text. A positive
                        ' code other than 1 leaves ErroreFunzione False but still falls to Case
                        ' Else: a return of 2 is a success that carries the unspecified-error
                        ' message.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' This procedure has mapped texts only for 1 and -1. Any other value is
                        ' shown with the procedure name and the raw code. For example, -2 gives
                        ' the unspecified-error text followed by " (" & NomeComando & " [-2])".
                        Select Case NumeroErrore

                            Case Is = 1
                                StringaErrore = My.Resources.Resources.Riga_log_aggiunta_correttamente

                            Case Is = -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Chiude la connessione al database
            DBSQL.Close()

        Else
            ' On a failed open ErroreFunzione is set but NumeroErrore stays 0. A caller tells this
            ' case apart from a procedure result only by StringaErrore, which holds the exception
            ' text. DBSQL.Close is reached only when the open succeeded.
            ErroreFunzione = True

        End If
    End Sub


    ' ****************************************************************************
    ' Procedura che aggiunge una riga di log ad LanleRix Opn
    ' ****************************************************************************
    Friend Sub DormeNixNuovaRigaLog(ByVal Server As String, ByVal DataBase As String, _
                                    ByVal ServerConnettore As String, ByVal ServizioNT As String, _
                                    ByVal NumeroIndent As Byte, ByVal CodiceRiga As Byte, _
                                    ByVal TestoRiga As String, ByVal TipoOggetto As Byte, ByVal NomeOggetto As String)

        ' Imposta le variabili locali
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDormeNixLogAggiungiLinea).NomeOggetto

        ' Inizializza le variabili del modulo
        ErroreFunzione = False
        ' Same steps and the same return-code mapping as BrariDexNuovaRigaLog, but against the
        ' LanleRix Opn log procedure.
        NumeroErrore = 0

        ' Apre la connessione al database
        Dim ErroreConnessione As Boolean
        Dim DBSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CustomCommand As SqlCommand
        Try
            DBSQL.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        ' Controllo se la connessione è stata aperta
        If ErroreConnessione = False Then

            ' Controlla se la versione del database contiene la
            ' stored procedure selezionata
            ' **********************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeProcedura)"

            ' Apre il datareader
            CustomCommand = New SqlCommand(StringaSQL, DBSQL)
            CustomCommand.Parameters.Add("@NomeProcedura", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = CustomCommand.ExecuteReader()

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            ' Controllo se il datareader è stato aperto
            If ErroreFunzione = False Then

                ' Legge la tabella
                With TabellaSQL

                    ' Controllo se la tabella è vuota
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                        ' Altrimenti la procedura selezionata non è supportata
                        ' dalla versione del database
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiude il datareader
                    .Close()

                End With

            End If

            If ErroreFunzione = True Then
                ' Errore
            Else

                ' Apre il comando
                Try
                    CustomCommand = New SqlCommand(NomeComando, DBSQL)
                    CustomCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                ' Controllo se il comando è stato aperto
                If ErroreFunzione = False Then

                    ' Imposta il parametro (numero errore)
                    ' ******************************************************************
                    NomeParametroSQL = "@Ritorno"

                    ' Imposta il tipo di parametro
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)

                    ' Imposta il valore del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Value = 0

                    ' Imposta la direzione del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Imposta il parametro (nome del server dei connettori)
                    ' ******************************************************************
                    NomeParametroSQL = "@NomeServerConnettore"

                    ' Imposta il tipo di parametro
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Imposta il valore del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Value = ServerConnettore

                    ' Imposta il parametro (nome del servizio NT)
                    ' ******************************************************************
                    NomeParametroSQL = "@NomeServizioNT"

                    ' Imposta il tipo di parametro
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Imposta il valore del parametro
                    CustomCommand.Parameters(NomeParametroSQL).Value = ServizioNT

                    ' Imposta il parametro (indent)
                    ' ******************************************************************
                    NomeParametroSQL = "@Indent"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = NumeroIndent

                    ' Imposta il parametro (codice riga)
                    ' ******************************************************************
                    NomeParametroSQL = "@CodiceRiga"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = CodiceRiga

                    ' Imposta il parametro (testo riga)
                    ' ******************************************************************
                    NomeParametroSQL = "@RigaLog"
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = TestoRiga

                    ' Imposta il parametro (tipo oggetto)
                    ' ******************************************************************
                    NomeParametroSQL = "@TipoOggetto"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = TipoOggetto

                    ' Imposta il parametro (nome oggetto)
                    ' ******************************************************************
                    NomeParametroSQL = "@NomeOggetto"
                    TipoParametroSQL = SqlDbType.Char
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = NomeOggetto

                    ' Esegue il comando
                    Try
                        CustomCommand.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception during execution, as in BrariDexNuovaRigaLog.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    ' Controllo se il comando è stato eseguito con successo
                    If ErroreFunzione = False Then

                        ' Imposta il valore di ritorno
                        NumeroErrore = CInt(CustomCommand.Parameters("@Ritorno").Value)

                        ' Only a positive code counts as success. 0, which is also the value when
                        ' @Ritorno is never written, is reported as an unspecified error.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore

                            Case Is = 1
                                StringaErrore = My.Resources.Resources.Riga_log_aggiunta_correttamente

                            Case Is = -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Chiude la connessione al database
            DBSQL.Close()

        Else
            ErroreFunzione = True

        End If
    End Sub


    '******************************************************************************
    ' Procedure di gestione del componenti hardware
    '******************************************************************************

    ' ****************************************************************************
    ' Procedura che elimina un componente hardware
    ' ****************************************************************************
    Friend Sub EliminaComponenteHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, _
                                         ByVal Hardware As Guid, ByVal ComponenteHardware As Guid)

        ' Imposta le variabili locali
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareComponenteHardwareElimina).NomeOggetto

        ' Inizializza le variabili del modulo
        ErroreFunzione = False
        ' Deletes one hardware component, identified by the organization, hardware and component
        ' Guids. Results are left in the same fields as in the log methods.
        NumeroErrore = 0

        ' Apre la connessione al database
        Dim ErroreConnessione As Boolean
        Dim DBSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CustomCommand As SqlCommand
        Try
            DBSQL.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        ' Controllo se la connessione è stata aperta
        If ErroreConnessione = False Then

            ' Controlla se la versione del database contiene la
            ' stored procedure selezionata
            ' **********************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeProcedura)"

            ' Apre il datareader
            CustomCommand = New SqlCommand(StringaSQL, DBSQL)
            CustomCommand.Parameters.Add("@NomeProcedura", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = CustomCommand.ExecuteReader()

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            ' Controllo se il datareader è stato aperto
            If ErroreFunzione = False Then

                ' Legge la tabella
                With TabellaSQL

                    ' Controllo se la tabella è vuota
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                        ' Altrimenti la procedura selezionata non è supportata
                        ' dalla versione del database
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiude il datareader
                    .Close()

                End With

            End If

            If ErroreFunzione = True Then
                ' Errore
            Else

                ' Apre il comando
                Try
                    CustomCommand = New SqlCommand(NomeComando, DBSQL)
                    CustomCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                ' Controllo se il comando è stato aperto
                If ErroreFunzione = False Then

                    ' Imposta il parametro (numero errore)
                    ' ******************************************************************
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ' Starting at 0 means that a procedure which never writes @Ritorno reads back
                    ' as 0. The check below treats 0 as an error and shows, for example, " (" &
                    ' NomeComando & " [0])".
                    CustomCommand.Parameters(NomeParametroSQL).Value = 0
                    ' InputOutput lets the value written by the procedure be read back. It is
                    ' available only after ExecuteNonQuery has completed.
                    CustomCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Imposta il parametro (identificativo organizzazione)
                    ' ******************************************************************
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' A Guid maps directly to UniqueIdentifier, so the three identifiers reach the
                    ' procedure without any string conversion.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' Imposta il parametro (identificativo hardware)
                    ' ******************************************************************
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = Hardware

                    ' Imposta il parametro (identificativo componente)
                    ' ******************************************************************
                    NomeParametroSQL = "@SIDComponenteHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = ComponenteHardware

                    ' Esegue il comando
                    Try
                        CustomCommand.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Same marker as in the log methods: 1001 never comes from the procedure.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    ' Controllo se il comando è stato eseguito con successo
                    If ErroreFunzione = False Then

                        ' Imposta il valore di ritorno
                        NumeroErrore = CInt(CustomCommand.Parameters("@Ritorno").Value)

                        ' Only a positive code counts as success; every mapped negative code below
                        ' sets ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -3, -4 and -5 mean the same here and in
                        ' NuovoComponenteHardwareManuale: licence terms, missing organization and
                        ' read-only organization. -6 and -7 mean different things in the two
                        ' procedures, so each Select maps only its own procedure's codes.
                        Select Case NumeroErrore

                            Case Is = 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente

                            Case Is = -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case Is = -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case Is = -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste

                            Case Is = -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case Is = -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case Is = -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Chiude la connessione al database
            DBSQL.Close()

        Else
            ErroreFunzione = True

        End If
    End Sub

    ' ****************************************************************************
    ' Procedura che aggiunge un componente hardware al sistema
    ' ****************************************************************************
    Friend Sub NuovoComponenteHardwareManuale(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, _
                                              ByVal Hardware As Guid, ByVal DriverClass As String, ByVal Descrizione As String)

        ' Imposta le variabili locali
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareComponenteHardwareAggiuntaManuale).NomeOggetto

        ' Inizializza le variabili del modulo
        ErroreFunzione = False
        ' Adds a hardware component by hand under a hardware object of the organization. The -9
        ' code reports a failure while registering a new driver class.
        NumeroErrore = 0

        ' Apre la connessione al database
        Dim ErroreConnessione As Boolean
        Dim DBSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim CustomCommand As SqlCommand
        Try
            DBSQL.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message

        End Try

        ' Controllo se la connessione è stata aperta
        If ErroreConnessione = False Then

            ' Controlla se la versione del database contiene la
            ' stored procedure selezionata
            ' **********************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeProcedura)"

            ' Apre il datareader
            CustomCommand = New SqlCommand(StringaSQL, DBSQL)
            CustomCommand.Parameters.Add("@NomeProcedura", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = CustomCommand.ExecuteReader()

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            ' Controllo se il datareader è stato aperto
            If ErroreFunzione = False Then

                ' Legge la tabella
                With TabellaSQL

                    ' Controllo se la tabella è vuota
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                        ' Altrimenti la procedura selezionata non è supportata
                        ' dalla versione del database
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiude il datareader
                    .Close()

                End With

            End If

            If ErroreFunzione = True Then
                ' Errore
            Else

                ' Apre il comando
                Try
                    CustomCommand = New SqlCommand(NomeComando, DBSQL)
                    CustomCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                ' Controllo se il comando è stato aperto
                If ErroreFunzione = False Then

                    ' Imposta il parametro (numero errore)
                    ' ******************************************************************
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CustomCommand.Parameters(NomeParametroSQL).Value = 0
                    ' Read back after execution, as in EliminaComponenteHardware. Its starting
                    ' value of 0 is treated as an error.
                    CustomCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Imposta il parametro (identificativo organizzazione)
                    ' ******************************************************************
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' Imposta il parametro (identificativo hardware)
                    ' ******************************************************************
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = Hardware

                    ' Imposta il parametro (driver class)
                    ' ******************************************************************
                    NomeParametroSQL = "@DriverClass"
                    ' VarChar is non-Unicode, so characters outside the database code page may not
                    ' survive the conversion. The same holds for the description below.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = DriverClass

                    ' Imposta il parametro (descrizione)
                    ' ******************************************************************
                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CustomCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CustomCommand.Parameters(NomeParametroSQL).Value = Descrizione

                    ' Esegue il comando
                    Try
                        CustomCommand.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message

                    End Try

                    ' Controllo se il comando è stato eseguito con successo
                    If ErroreFunzione = False Then

                        ' Imposta il valore di ritorno
                        NumeroErrore = CInt(CustomCommand.Parameters("@Ritorno").Value)

                        ' A positive code other than 1 leaves ErroreFunzione False but gets the
                        ' unspecified-error text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' This mapping covers -3 to -9 and 1, but no other positive code. -6 here
                        ' means an invalid driver class, unlike -6 in EliminaComponenteHardware.
                        Select Case NumeroErrore

                            Case Is = 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

                            Case Is = -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case Is = -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class

                            Case Is = -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico

                            Case Is = -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione

                            Case Is = -6
                                StringaErrore = My.Resources.Resources.La_DriverClass_specificata_non_è_valida

                            Case Is = -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case Is = -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case Is = -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If

            End If

            ' Chiude la connessione al database
            DBSQL.Close()

        Else
            ' As in the other methods, a failed open leaves NumeroErrore at 0 and the exception
            ' text in StringaErrore.
            ErroreFunzione = True

        End If
    End Sub

End Class

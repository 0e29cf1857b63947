' Wraps three stored procedures that delete a cost centre, create or modify a sub cost centre, and
' delete a sub cost centre, each in a 300 and a 303 variant. Every method reads the procedure name
' from Schema and opens a SqlConnection. It then looks the name up in sysobjects, runs the
' procedure with typed parameters, and turns its integer @Ritorno into the shared fields
' ErroreFunzione, NumeroErrore and StringaErrore. The 300 variants pick a resource message with
' Select Case. The 303 variants also read an @StringaErrore output and delegate the text to
' FunzioniComuni30.StringaDescrizioneErrore30, except for codes -1 and -2. Results go back only
' through fields of the partial class SP30, so a caller must read them before the next call
' overwrites them.
Imports System.Data.SqlClient
Partial Public Class SP30


#Region " Variabili "

#End Region

#Region " Costo "

    '******************************************************
    '*    Comando Costo - Elimina (StoredProcedure 3.00)  *
    '******************************************************
    Friend Sub SPCostoElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid)

        ' The connection and command are locals, but NomeComando, StringaSQL, TabellaSQL and the
        ' parameter fields belong to the class and are shared by every method here.
        Dim Connessione As SqlConnection
        ' A Boolean local starts as False in Visual Basic, so only a failed Open below sets this
        ' flag.
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand


        'Nome Comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCostoElimina).NomeOggetto

        'Inizializzazione
        ErroreFunzione = False
        ' StringaErrore is not cleared here, but every path through the method assigns it before
        ' returning, so callers always see text from this call.
        NumeroErrore = 0

        'Definizione della Connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura Connessione
        Try

            ' If Open throws, none of the steps below run and the method ends at the Else branch
            ' with ErroreFunzione set.
            Connessione.Open()

        Catch ExErrore As Exception

            ' NumeroErrore stays 0 on this path, so a caller can tell a connection failure from an
            ' execution failure (1001) or a procedure code.
            ErroreConnessione = True
            StringaErrore = ExErrore.Message

        End Try

        'Controllo Errori di Connessione
        If Not ErroreConnessione Then

            'Controllo Connessione al Database (Versione Release 3.03)
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL when no dbo object has that name, so the query matches no
            ' rows and HasRows is False.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)

            'Apertura Tabella in Memoria
            Try

                ' The reader is kept in the shared TabellaSQL field and must be closed before the
                ' connection runs another command.
                TabellaSQL = Comando.ExecuteReader

            Catch e As Exception

                ' Setting the flag skips every later block, but the connection is still closed at
                ' the end of the outer If.
                ErroreFunzione = True
                StringaErrore = e.Message

            End Try

            'Controllo Errori di Funzione (1)
            If Not ErroreFunzione Then

                With TabellaSQL

                    ' Any row at all counts as proof that the procedure exists; the row's contents
                    ' are never read.
                    If .HasRows Then

                        'Controllo superato
                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        'Errore di Procedura non Presente
                        ErroreFunzione = True
                        ' This is a failure with NumeroErrore still 0; the procedure is never
                        ' called.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed here, because a SqlConnection allows only one open
                    ' reader and the stored procedure call below reuses this connection.
                    .Close()

                End With

            End If

            'Controllo Errori di Funzione (2)
            If Not ErroreFunzione Then

                'Esecuzione Comando
                Try

                    'Apertura Comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' With StoredProcedure as the command type, the command text is only the
                    ' procedure name and the parameters are bound by name.
                    Comando.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                'Controllo Errori di Funzione (3)
                If Not ErroreFunzione Then

                    'Definizione Parametri

                    'Valore di Ritorno
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is declared as an Output parameter, not a ReturnValue, so the
                    ' procedure must assign it explicitly; if it doesn't, the starting 0 falls
                    ' into Case Else below.
                    TipoParametroSQL = SqlDbType.Int

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' Direction must be set before ExecuteNonQuery, or the value written by the
                    ' procedure is not copied back into the parameter.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The parameter is fetched again by name, which gives the same object that Add
                    ' just returned in ParametroSQL.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Centro Costo
                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    'Esecuzione Comando
                    Try

                        ' Any SQL error raised inside the procedure surfaces here as an exception,
                        ' not as a return code.
                        Comando.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True
                        ' 1001 marks an exception during execution; it lies outside the codes
                        ' handled below, and this method does not translate it.
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    'Controllo Driver di Funzione (4)
                    If Not ErroreFunzione Then

                        ' The output value is read only after a successful execution, so it holds
                        ' what the procedure assigned.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        ' Only positive codes count as success. For example, 1 leaves
                        ' ErroreFunzione False, while 0 or any negative code such as -7 sets it
                        ' True.
                        If NumeroErrore > 0 Then

                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If

                        ' Each known code maps to a localized resource message; the text is set
                        ' for both success and failure codes.
                        Select Case NumeroErrore

                            Case 1

                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente

                            Case -1

                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -8

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -7

                                ' For a cost centre, -7 means it is still in use, either assigned
                                ' to hardware or holding a child sub cost centre, so it cannot be
                                ' removed.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_centro_di_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_costo_figlio

                            Case -6

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

                            Case -5

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' Unlisted codes, including 0, get a generic message that carries
                                ' the procedure name and the code, for example "(name [-9])", so
                                ' the code can still be traced.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

                        End Select

                    End If

                End If

            End If

            'Chiusura della connessione
            Connessione.Close()

        Else

            ' The connection never opened, so StringaErrore already holds the exception message
            ' from Open.
            ErroreFunzione = True

        End If

        ' Nothing is returned directly; callers read ErroreFunzione, NumeroErrore and
        ' StringaErrore.
        Return

    End Sub

    '******************************************************
    '*    Comando Costo - Elimina (StoredProcedure 3.03)  *
    '******************************************************
    Friend Sub SPCostoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid)

        ' Same flow as SPCostoElimina300 up to execution. The difference is an extra
        ' @StringaErrore output and a shared description routine instead of a local Select Case.
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand


        'Nome Comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCostoElimina).NomeOggetto

        'Inizializzazione
        ErroreFunzione = False
        ' ErroreFunzione and NumeroErrore start clean for each call, so flags left by an earlier
        ' call on this object cannot leak into this result.
        NumeroErrore = 0

        'Definizione della Connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura Connessione
        Try

            ' A failed Open is recorded only in the local flag and StringaErrore; the procedure
            ' lookup and call are skipped.
            Connessione.Open()

        Catch ExErrore As Exception

            ErroreConnessione = True
            StringaErrore = ExErrore.Message

        End Try

        'Controllo Errori di Connessione
        If Not ErroreConnessione Then

            'Controllo Connessione al Database (Versione Release 3.03)
            StringaSQL = "Select * from Sysobjects"
            ' The procedure name is embedded inside N'[dbo].[...]', so the lookup is restricted to
            ' the dbo schema.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)

            'Apertura Tabella in Memoria
            Try

                ' A failure here, for example missing permission on sysobjects, is reported the
                ' same way as a missing procedure, through ErroreFunzione and the exception text.
                TabellaSQL = Comando.ExecuteReader

            Catch e As Exception

                ErroreFunzione = True
                StringaErrore = e.Message

            End Try

            'Controllo Errori di Funzione (1)
            If Not ErroreFunzione Then

                With TabellaSQL

                    If .HasRows Then

                        'Controllo superato
                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        'Errore di Procedura non Presente
                        ErroreFunzione = True
                        ' Without the procedure, the method stops here and the 303 parameters
                        ' below are never built.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The sysobjects reader is closed before the stored procedure runs on the same
                    ' connection.
                    .Close()

                End With

            End If

            'Controllo Errori di Funzione (2)
            If Not ErroreFunzione Then

                'Esecuzione Comando
                Try

                    'Apertura Comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' Creating the command rarely fails, but a failure is still routed through
                    ' ErroreFunzione so the later blocks are skipped.
                    Comando.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                'Controllo Errori di Funzione (3)
                If Not ErroreFunzione Then

                    'Definizione Parametri

                    'Valore di Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' The return code is read back after execution, in the same way as in the 300
                    ' variant.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Stringa Errore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size; 4000 is the
                    ' largest NVarChar length short of max, so the procedure's message is not cut
                    ' short.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ' Declared as Output so the procedure can return its own error text along with
                    ' the code.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Organizzazione and CentroCosto are passed as UniqueIdentifier values,
                    ' matched to the procedure parameters by name.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Centro Costo
                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    'Esecuzione Comando
                    Try

                        ' Exceptions from the procedure end the call with code 1001 and the
                        ' exception text; @StringaErrore is not read on this path.
                        Comando.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True
                        ' The 1001 case stops before the description lookup, so StringaErrore
                        ' keeps the raw exception message.
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    'Controllo Driver di Funzione (4)
                    If Not ErroreFunzione Then

                        ' The code is read first because the branches below depend on it, whatever
                        ' the message says.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        'Lettura Messaggio di Errore dalla Stored Procedure
                        Try

                            ' The output can come back as DBNull, which CStr rejects; the Try
                            ' turns that into an empty string so the code check still runs.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)

                        Catch

                            StringaErrore = ""

                        End Try

                        ' Positive codes mean success, so StringaDescrizioneErrore30 is also used
                        ' to describe successful outcomes.
                        If NumeroErrore > 0 Then

                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If

                        ' For -1 and -2 the text sent back by the procedure is kept; every other
                        ' code, success or failure, is replaced. For example -7 gets the shared
                        ' description, while -1 keeps the procedure's own message.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then

                            ' The integer is cast to the CodiciErrore30 enum and passed with the
                            ' procedure name, so the wording for each code lives in one shared
                            ' routine, not in each method.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

                        End If

                    End If

                End If

            End If

            'Chiusura della connessione
            Connessione.Close()

        Else

            ' This branch is reached only when Open failed, and it leaves NumeroErrore at 0.
            ErroreFunzione = True

        End If

        ' The outcome is left in the shared fields for the caller to read.
        Return

    End Sub

#End Region

#Region " SubCosto "

    '******************************************************
    '*        Comando SubCosto - Crea  (StoredProcedure 3.00)    *
    '******************************************************
    Friend Sub SPSubCostoCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal Descrizione As String)

        ' One procedure handles both creation and modification of a sub cost centre; the return
        ' code tells which one happened.
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand


        'Nome Comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubCostoCreaOModifica).NomeOggetto

        'Inizializzazione
        ErroreFunzione = False
        ' NumeroErrore is reset so that a connection failure reports 0, not the code left by a
        ' previous call.
        NumeroErrore = 0

        'Definizione della Connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura Connessione
        Try

            ' The connection string is built from Server and DataBase for each call; no connection
            ' is kept open between calls.
            Connessione.Open()

        Catch ExErrore As Exception

            ErroreConnessione = True
            StringaErrore = ExErrore.Message

        End Try

        'Controllo Errori di Connessione
        If Not ErroreConnessione Then

            'Controllo Connessione al Database (Versione Release 3.03)
            StringaSQL = "Select * from Sysobjects"
            ' The lookup uses the name of the create-or-modify procedure from Schema, not a fixed
            ' literal.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)

            'Apertura Tabella in Memoria
            Try

                TabellaSQL = Comando.ExecuteReader

            Catch e As Exception

                ErroreFunzione = True
                StringaErrore = e.Message

            End Try

            'Controllo Errori di Funzione (1)
            If Not ErroreFunzione Then

                With TabellaSQL

                    If .HasRows Then

                        'Controllo superato
                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        'Errore di Procedura non Presente
                        ErroreFunzione = True
                        ' If the procedure is missing, the method reports failure without trying
                        ' to create or modify anything.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Closing the reader frees the connection for the procedure call that follows.
                    .Close()

                End With

            End If

            'Controllo Errori di Funzione (2)
            If Not ErroreFunzione Then

                'Esecuzione Comando
                Try

                    'Apertura Comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' The same shared NomeComando names both the sysobjects check and the executed
                    ' procedure, so the two always refer to one object.
                    Comando.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                'Controllo Errori di Funzione (3)
                If Not ErroreFunzione Then

                    'Definizione Parametri

                    'Valore di Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' The procedure must set @Ritorno; 0 is only the starting value sent with the
                    ' call.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Centro Costo
                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' CentroCosto identifies the parent under which the sub cost centre is created
                    ' or modified.
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    'CentroSubCosto
                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The CentroSubCosto GUID selects which sub cost centre the procedure creates
                    ' or modifies.
                    Comando.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    'DescrizioneCentroSubCosto
                    NomeParametroSQL = "@DescrizioneCentroSubCosto"
                    ' Unlike the GUID keys, the description is sent as a non-Unicode VarChar with
                    ' no explicit Size, so its length comes from the value supplied.
                    TipoParametroSQL = SqlDbType.VarChar

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    'Esecuzione Comando
                    Try

                        ' Any exception from the call skips the code translation and leaves 1001
                        ' with the exception text.
                        Comando.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    'Controllo Driver di Funzione (4)
                    If Not ErroreFunzione Then

                        ' Two success codes are possible here, 1 and 2, which is why the test
                        ' below checks for a value above zero, not for 1.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then

                            ' Both 1 (created) and 2 (modified) land here as success.
                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If

                        ' The message depends on the code; several failure codes share a meaning
                        ' with the delete methods but not all of them do.
                        Select Case NumeroErrore

                            Case 1

                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente

                            Case -1

                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            ' A return of 2 means an existing sub cost centre was updated, not
                            ' created.
                            Case 2

                                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente

                            Case -2

                                ' Here -2 has the same generic execution-error text as -1.
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -8

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -7

                                ' In this procedure -7 means a system object, whereas in the
                                ' delete procedures -7 means the object is still in use.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

                            Case -6

                                ' -6 here means the parent cost centre does not exist; in the
                                ' delete procedures -6 means a system object.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste

                            Case -5

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' Codes such as 0 or -9 fall here and are reported with the
                                ' procedure name and number for tracing.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

                        End Select

                    End If

                End If

            End If

            'Chiusura della connessione
            Connessione.Close()

        Else

            ' Only a connection failure reaches this branch; every other failure was already
            ' flagged inside the block above.
            ErroreFunzione = True

        End If

        ' Results are read by the caller from the shared fields.
        Return

    End Sub

    '******************************************************
    '*        Comando SubCosto - Crea  (StoredProcedure 3.03)    *
    '******************************************************
    Friend Sub SPSubCostoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal Descrizione As String)

        ' Same create-or-modify call as the 300 variant, with an extra @StringaErrore output; the
        ' final text comes from the shared routine.
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand


        'Nome Comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubCostoCreaOModifica).NomeOggetto

        'Inizializzazione
        ErroreFunzione = False
        ' Resetting the shared fields at entry keeps this call's result from mixing with an
        ' earlier one.
        NumeroErrore = 0

        'Definizione della Connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura Connessione
        Try

            ' The connection is opened explicitly because both the lookup and the procedure call
            ' run on it.
            Connessione.Open()

        Catch ExErrore As Exception

            ErroreConnessione = True
            StringaErrore = ExErrore.Message

        End Try

        'Controllo Errori di Connessione
        If Not ErroreConnessione Then

            'Controllo Connessione al Database (Versione Release 3.03)
            StringaSQL = "Select * from Sysobjects"
            ' The procedure is checked before any parameters are built, so a missing procedure
            ' never gets as far as execution.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)

            'Apertura Tabella in Memoria
            Try

                TabellaSQL = Comando.ExecuteReader

            Catch e As Exception

                ErroreFunzione = True
                StringaErrore = e.Message

            End Try

            'Controllo Errori di Funzione (1)
            If Not ErroreFunzione Then

                With TabellaSQL

                    If .HasRows Then

                        'Controllo superato
                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        'Errore di Procedura non Presente
                        ErroreFunzione = True
                        ' This resource message is used for a missing procedure in every method
                        ' here.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed on both branches, present or missing, before the code
                    ' moves on.
                    .Close()

                End With

            End If

            'Controllo Errori di Funzione (2)
            If Not ErroreFunzione Then

                'Esecuzione Comando
                Try

                    'Apertura Comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' With the StoredProcedure type, the parameters below are sent by name, so the
                    ' order in which they are added does not matter to the server.
                    Comando.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                'Controllo Errori di Funzione (3)
                If Not ErroreFunzione Then

                    'Definizione Parametri

                    'Valore di Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Stringa Errore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ' Starting the output at "" gives a defined value, but the read below still
                    ' guards against the procedure returning NULL.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Centro Costo
                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    'CentroSubCosto
                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The sub cost centre key is sent as a UniqueIdentifier, the same type as the
                    ' organization and parent keys.
                    Comando.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    'DescrizioneCentroSubCosto
                    NomeParametroSQL = "@DescrizioneCentroSubCosto"
                    TipoParametroSQL = SqlDbType.VarChar

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The description goes in as a plain input; the procedure decides whether it
                    ' is stored on creation or on modification.
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    'Esecuzione Comando
                    Try

                        ' After this succeeds, both @Ritorno and @StringaErrore hold values
                        ' written by the procedure.
                        Comando.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    'Controllo Driver di Funzione (4)
                    If Not ErroreFunzione Then

                        ' For example, a return of 2 (modified) leaves ErroreFunzione False, and
                        ' the shared routine writes the description for code 2.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        'Lettura Messaggio di Errore dalla Stored Procedure
                        Try

                            ' This procedure text survives only when the code is -1 or -2; the
                            ' check below replaces it for every other code.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)

                        Catch

                            StringaErrore = ""

                        End Try

                        If NumeroErrore > 0 Then

                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If

                        ' Both comparisons are always evaluated with And, which is harmless here
                        ' because both are plain integer tests.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then

                            ' NomeComando is passed along so the shared routine can include the
                            ' procedure name in its text, as the Case Else branches elsewhere do.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))

                        End If

                    End If

                End If

            End If

            'Chiusura della connessione
            Connessione.Close()

        Else

            ' On this path StringaErrore holds the message from Open, and NumeroErrore is 0.
            ErroreFunzione = True

        End If

        ' The method signals its outcome only through the shared fields.
        Return

    End Sub

    '******************************************************
    '*       Comando SubCosto - Elimina    (StoredProcedure 3.00)    *
    '******************************************************
    Friend Sub SPSubCostoElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid)

        ' Deletes one sub cost centre, identified by organization, parent cost centre and its own
        ' GUID; the flow matches SPCostoElimina300.
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim Comando As SqlCommand


        'Nome Comando
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubCostoElimina).NomeOggetto

        'Inizializzazione
        ErroreFunzione = False
        ' StringaErrore is not reset here, because each exit path below assigns it.
        NumeroErrore = 0

        'Definizione della Connessione
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        'Apertura Connessione
        Try

            ' The connection is opened inside a Try so that a failure becomes a flag instead of an
            ' exception reaching the caller.
            Connessione.Open()

        Catch ExErrore As Exception

            ErroreConnessione = True
            StringaErrore = ExErrore.Message

        End Try

        'Controllo Errori di Connessione
        If Not ErroreConnessione Then

            'Controllo Connessione al Database (Versione Release 3.03)
            StringaSQL = "Select * from Sysobjects"
            ' The delete procedure is looked up under its own name from Schema before it is
            ' called.
            StringaSQL &= " where id = object_id(N'[dbo].[" & NomeComando & "]')"
            Comando = New SqlCommand(StringaSQL, Connessione)

            'Apertura Tabella in Memoria
            Try

                TabellaSQL = Comando.ExecuteReader

            Catch e As Exception

                ErroreFunzione = True
                StringaErrore = e.Message

            End Try

            'Controllo Errori di Funzione (1)
            If Not ErroreFunzione Then

                With TabellaSQL

                    If .HasRows Then

                        'Controllo superato
                        StringaErrore = ""
                        ErroreFunzione = False

                    Else

                        'Errore di Procedura non Presente
                        ErroreFunzione = True
                        ' Missing procedure: failure is reported with NumeroErrore still 0.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before the same connection runs the delete
                    ' procedure.
                    .Close()

                End With

            End If

            'Controllo Errori di Funzione (2)
            If Not ErroreFunzione Then

                'Esecuzione Comando
                Try

                    'Apertura Comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' Only the procedure name is used as the command text; the keys travel as
                    ' parameters.
                    Comando.CommandType = CommandType.StoredProcedure

                Catch e As Exception

                    ErroreFunzione = True
                    StringaErrore = e.Message

                End Try

                'Controllo Errori di Funzione (3)
                If Not ErroreFunzione Then

                    'Definizione Parametri

                    'Valore di Ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is written by the procedure; the starting 0 only has an effect if
                    ' the procedure leaves it unset.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Centro Costo
                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    'CentroSubCosto
                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    'Creazione Parametro 
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' All three keys are required to pick out the sub cost centre within its
                    ' parent and organization.
                    Comando.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    'Esecuzione Comando
                    Try

                        ' A database exception here ends with code 1001, and the Select Case below
                        ' is skipped.
                        Comando.ExecuteNonQuery()

                    Catch e As Exception

                        ErroreFunzione = True
                        ' 1001 is kept apart from the procedure's own codes, which are small
                        ' positive or negative values.
                        NumeroErrore = 1001
                        StringaErrore = e.Message

                    End Try

                    'Controllo Driver di Funzione (4)
                    If Not ErroreFunzione Then

                        ' The output code drives both the success flag and the choice of message.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        ' Only 1 is a known success code for this delete; any positive value would
                        ' still clear ErroreFunzione.
                        If NumeroErrore > 0 Then

                            ErroreFunzione = False

                        Else

                            ErroreFunzione = True

                        End If

                        ' The messages mirror those of SPCostoElimina300 except for -7, which
                        ' refers to sub cost centres here.
                        Select Case NumeroErrore

                            Case 1

                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente

                            Case -1

                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -8

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste

                            Case -7

                                ' -7 means the sub cost centre is assigned to hardware or still
                                ' has a child below it, so it cannot be deleted.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_centro_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_sub_costo_figlio

                            Case -6

                                ' -6 means a system object, which cannot be deleted.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema

                            Case -5

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3

                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' Any other code, 0 included, gives a generic message with the
                                ' procedure name and number, and ErroreFunzione stays True.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"

                        End Select

                    End If

                End If

            End If

            'Chiusura della connessione
            Connessione.Close()

        Else

            ' The flag is raised here because the open failure was recorded only in the local
            ' ErroreConnessione.
            ErroreFunzione = True

        End If

        ' The caller reads the outcome from ErroreFunzione, NumeroErrore and StringaErrore.
        Return

    End Sub

#End Region

End Class

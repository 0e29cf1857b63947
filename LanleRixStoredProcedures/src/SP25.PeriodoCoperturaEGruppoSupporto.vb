' Deletes coverages and coverage periods, creates or modifies coverage periods, and creates or
' modifies support groups, each by calling one SQL Server stored procedure through the same
' sequence of steps. Each method gets the procedure name from Schema.OggettoDataBase and opens a
' new SqlConnection. It then checks sysobjects to confirm the procedure exists in the dbo schema,
' and finally runs it with an InputOutput @Ritorno status parameter plus the identifying values.
' Nothing is returned; the outcome is left in the class-level fields ErroreFunzione, NumeroErrore
' and StringaErrore, so callers read them right after the call and each call overwrites the
' previous result. A positive @Ritorno counts as success, zero or negative codes are mapped to
' messages from the resources, and 1001 marks an exception during execution.
Imports LanleRix.Utility
Imports System.Data.SqlClient

Partial Public Class SP25
    ' *********************************************************************************
    '   Variabili utilizzate per la gestione della connessione
    ' *********************************************************************************
    ' *********************************************************************************
    '   Variabili utilizzate per la gestione della ricerca
    ' *********************************************************************************

    Friend Sub EliminaCopertura(ByVal Server As String, _
                                ByVal DataBase As String, _
                                ByVal Organizzazione As Guid, _
                                ByVal Contratto As Guid, _
                                ByVal Copertura As Guid)
        ' ********************************************************************************
        ' Eliminazione di una copertura
        ' ********************************************************************************

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPCoperturaElimina).NomeOggetto
        ' These fields are shared by the whole class, so they are reset on entry; otherwise a
        ' failure left by an earlier call would look like this call's result. StringaErrore is not
        ' cleared here, only once the existence check succeeds, so on a connection failure it
        ' holds only the exception text.
        ErroreFunzione = False
        ' NumeroErrore stays 0 when the method stops before the procedure runs. That is also the
        ' value an unassigned @Ritorno gives back, so StringaErrore is what tells those cases
        ' apart.
        NumeroErrore = 0
        ' ********************************************************************************
        '   Apertura della connessione
        ' ********************************************************************************
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        ' Kept apart from ErroreFunzione so that a failed Open skips every later step and reaches
        ' the final Else branch; it starts as False.
        Dim ErroreConnessione As Boolean

        Try
            ' Opening can throw for an unreachable server, rejected login or missing database. The
            ' message is kept, and the Else branch at the bottom marks the call as failed.
            CN.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' ********************************************************************************
        '   Controllo la presenza della stored procedure
        ' ********************************************************************************
        If Not ErroreConnessione Then
            ' object_id returns NULL for a name that does not exist, so the query returns no rows
            ' when the procedure is missing from this database. A missing procedure then produces
            ' a readable resource message instead of an execution exception.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim CMD As New SqlCommand(StringaSQL, CN)
            ' The name goes in as a parameter with the dbo schema bracketed around it; a
            ' NomeComando of X is looked up as [dbo].[X].
            CMD.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                ' The reader is stored in the class-level TabellaSQL and read only for HasRows
                ' just below.
                TabellaSQL = CMD.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only whether a row exists matters; the sysobjects columns are never read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the same connection runs the procedure, because
                    ' by default a SqlConnection cannot run a command while a reader is still open
                    ' on it.
                    .Close()
                End With
            End If
            ' ********************************************************************************
            '   Creazione del comando
            ' ********************************************************************************
            If Not ErroreFunzione Then
                Try
                    ' The CMD variable is reused: the text query is replaced by the stored
                    ' procedure call on the same open connection.
                    CMD = New SqlCommand(NomeComando, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                ' ********************************************************************************
                '   Impostazione dei parametri
                ' ********************************************************************************
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno carries the procedure's status code. It is seeded with 0 and made
                    ' InputOutput, so if the procedure never assigns it the value read back is 0,
                    ' which lands in the unspecified-error case.
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMD.Parameters(NomeParametroSQL).Value = 0
                    CMD.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' ********************************************************************************
                    '   Impostazione dei parametri
                    ' ********************************************************************************
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' Organization, contract and coverage are identified only by GUID.
                    ' ParametroSQL keeps the last parameter added, but every value is set by
                    ' looking the parameter up by name in the collection.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Contratto
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Copertura
                    ' ********************************************************************************
                    '   Lettura dei dati
                    ' ********************************************************************************
                    Try
                        ' A server-side error or a lost connection is caught here. 1001 is
                        ' recorded as NumeroErrore and the code mapping below is skipped, so
                        ' StringaErrore holds the raw exception text.
                        CMD.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The SmallInt output is widened to Integer, and its sign alone decides
                        ' ErroreFunzione: 1 gives False, while -9 or 0 give True.
                        NumeroErrore = CInt(CMD.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes are mapped to messages for this procedure only. For example, -9
                        ' and -8 report that the coverage is still assigned to a service call or
                        ' to a hardware item. Any unlisted code, including 0, gets the generic
                        ' text with the procedure name and code appended; a return of 0 adds "
                        ' (name [0])".
                        Select Case NumeroErrore
                            Case 1 : StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' -10 is the only case here that adds detail to the resource text, by
                            ' appending the table name ContrattiTipiCoperturaPeriodi.
                            Case -10 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella + " ContrattiTipiCoperturaPeriodi"
                            Case -9 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -8 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                            Case -7 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"
                        End Select
                    End If
                End If
            End If

            ' This is also reached after the caught failures above, since those set flags instead
            ' of leaving the method.
            CN.Close()
        Else
            ' On a connection failure, StringaErrore already holds the exception message and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes one weekly period of a coverage, chosen by the three GUIDs together with the day of
    ''' the week and the start and end times. It follows the same steps as EliminaCopertura, with
    ''' three extra parameters and its own table of codes.
    ''' </summary>
    Friend Sub EliminaPeriodoCopertura(ByVal Server As String, _
                                       ByVal DataBase As String, _
                                       ByVal Organizzazione As Guid, _
                                       ByVal Contratto As Guid, _
                                       ByVal Copertura As Guid, _
                                       ByVal GiornoDellaSettimana As Byte, _
                                       ByVal OraInizio As Date, _
                                       ByVal OraFine As Date)
        ' ********************************************************************************
        ' Eliminazione di un periodo di copertura
        ' ********************************************************************************

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPeriodoDiCoperturaElimina).NomeOggetto
        ' This is the same reset as in EliminaCopertura, for the same reason: the result fields
        ' are shared with the other methods of the class.
        ErroreFunzione = False
        NumeroErrore = 0
        ' ********************************************************************************
        '   Apertura della connessione
        ' ********************************************************************************
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean

        Try
            ' If Open fails, the message is kept and the final Else branch sets ErroreFunzione; no
            ' query is attempted.
            CN.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' ********************************************************************************
        '   Controllo la presenza della stored procedure
        ' ********************************************************************************
        If Not ErroreConnessione Then
            ' The existence check is repeated per call because each method uses a different
            ' procedure name from Schema.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim CMD As New SqlCommand(StringaSQL, CN)
            CMD.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                ' If the check query throws, ErroreFunzione blocks the command creation and the
                ' connection is still closed at the end.
                TabellaSQL = CMD.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' When no row is returned, the procedure is absent and the resource message
                    ' replaces any previous text.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed here so the stored procedure call below can use the same connection.
                    .Close()
                End With
            End If
            ' ********************************************************************************
            '   Creazione del comando
            ' ********************************************************************************
            If Not ErroreFunzione Then
                Try
                    ' The procedure name alone becomes the command text;
                    ' CommandType.StoredProcedure makes ADO.NET call it with the parameters bound
                    ' by name.
                    CMD = New SqlCommand(NomeComando, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                ' ********************************************************************************
                '   Impostazione dei parametri
                ' ********************************************************************************
                If Not ErroreFunzione Then
                    ' Seeded with 0 as InputOutput, so an unassigned status reads back as 0 and is
                    ' treated as failure.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMD.Parameters(NomeParametroSQL).Value = 0
                    CMD.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' ********************************************************************************
                    '   Impostazione dei parametri
                    ' ********************************************************************************
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' The three GUIDs and the three period values together select the period to
                    ' remove; all six are passed unchanged.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Contratto
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Copertura
                    ' Byte maps to TinyInt, so any value from 0 to 255 is sent as it is; the day
                    ' is not range-checked here and its validity is left to the procedure.
                    NomeParametroSQL = "@GiornoDellaSettimana"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = GiornoDellaSettimana
                    ' Full Date values are sent as DateTime. SQL Server datetime cannot hold dates
                    ' before 1753, so an unset Date such as Date.MinValue makes ExecuteNonQuery
                    ' throw and ends the call with NumeroErrore 1001.
                    NomeParametroSQL = "@OraInizio"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = OraInizio
                    NomeParametroSQL = "@OraFine"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = OraFine
                    ' ********************************************************************************
                    '   Lettura dei dati
                    ' ********************************************************************************
                    Try
                        ' Exceptions here skip the code mapping and leave the exception text in
                        ' StringaErrore.
                        CMD.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' 1 means the period was deleted; zero or any negative value sets
                        ' ErroreFunzione to True.
                        NumeroErrore = CInt(CMD.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The numbering differs from EliminaCopertura: here -6 means the object
                        ' does not exist and -4 that the organization does not exist. The two code
                        ' tables cannot be swapped between methods.
                        Select Case NumeroErrore
                            Case 1 : StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -5 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -3 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Unlisted codes, including an unassigned 0, get the procedure name
                            ' and code appended, such as " (name [-2])".
                            Case Else : StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"
                        End Select
                    End If
                End If
            End If

            ' This is reached after the caught failures above too, since they only set flags.
            CN.Close()
        Else
            ' NumeroErrore stays 0 and StringaErrore holds the Open exception message.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates a weekly coverage period or modifies an existing one. It takes the same parameters
    ''' as EliminaPeriodoCopertura; only the procedure and the code mapping differ.
    ''' </summary>
    Friend Sub NuovoPeriodoCopertura(ByVal Server As String, _
                                     ByVal DataBase As String, _
                                     ByVal Organizzazione As Guid, _
                                     ByVal Contratto As Guid, _
                                     ByVal Copertura As Guid, _
                                     ByVal GiornoDellaSettimana As Byte, _
                                     ByVal OraInizio As Date, _
                                     ByVal OraFine As Date)
        ' ********************************************************************************
        ' Creazione o modifica di un periodo di copertura
        ' ********************************************************************************

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPeriodoDiCoperturaCreaOModifica).NomeOggetto
        ' This reset matters because the method leaves no message on success; without it, a stale
        ' message could remain only if earlier steps had not cleared it.
        ErroreFunzione = False
        NumeroErrore = 0
        ' ********************************************************************************
        '   Apertura della connessione
        ' ********************************************************************************
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean

        Try
            ' A failure here leaves ErroreFunzione False until the final Else branch sets it.
            CN.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' ********************************************************************************
        '   Controllo la presenza della stored procedure
        ' ********************************************************************************
        If Not ErroreConnessione Then
            ' The same existence probe is used, so a database without this procedure returns the
            ' not-available message before any write is attempted.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim CMD As New SqlCommand(StringaSQL, CN)
            CMD.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                ' The reader goes to the shared TabellaSQL and is closed right after the row
                ' check.
                TabellaSQL = CMD.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure runs on the same connection.
                    .Close()
                End With
            End If
            ' ********************************************************************************
            '   Creazione del comando
            ' ********************************************************************************
            If Not ErroreFunzione Then
                Try
                    ' The CMD from the existence check is replaced; its parameters are not carried
                    ' over because a new SqlCommand is built.
                    CMD = New SqlCommand(NomeComando, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                ' ********************************************************************************
                '   Impostazione dei parametri
                ' ********************************************************************************
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    ' The status is seeded with 0, so a procedure that sets nothing reads back as
                    ' a failure with code 0.
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMD.Parameters(NomeParametroSQL).Value = 0
                    CMD.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' ********************************************************************************
                    '   Impostazione dei parametri
                    ' ********************************************************************************
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' Contract and coverage together name the parent the period belongs to; -6
                    ' below reports that this parent is missing.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Contratto
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Copertura
                    NomeParametroSQL = "@GiornoDellaSettimana"
                    ' The day goes in as TinyInt with no local check, so an out-of-range day has
                    ' to be rejected by the procedure.
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = GiornoDellaSettimana
                    NomeParametroSQL = "@OraInizio"
                    ' Start and end are sent as full DateTime values. Their order is not compared
                    ' here; the procedure reports a bad order with -8.
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = OraInizio
                    NomeParametroSQL = "@OraFine"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = OraFine
                    ' ********************************************************************************
                    '   Lettura dei dati
                    ' ********************************************************************************
                    Try
                        ' Any exception sets NumeroErrore to 1001 and keeps its message; a Date
                        ' before 1753 fails here.
                        CMD.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Positive codes mean success, and a 0 read back from the seeded parameter
                        ' is treated as failure.
                        NumeroErrore = CInt(CMD.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            ' Case 1 assigns no message, so on success StringaErrore stays blank
                            ' as it was left after the existence check, unlike the other three
                            ' methods, which set a success text.
                            Case 1
                            Case -1 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' -9 reports a failure while removing periods that the new one
                            ' completely includes, as the resource name says.
                            Case -9 : StringaErrore = My.Resources.Resources.Errori_durante_la_cancellazione_dei_periodi_inclusi_completamente
                            ' -8 reports a start at or after the end, for example OraInizio 18:00
                            ' with OraFine 09:00; the comparison is made by the procedure, not
                            ' here.
                            Case -8 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Ora_di_inizio_periodo_successiva_o_uguale_all_ora_della_sua_fine
                            Case -7 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -3 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Unlisted codes, including 0, produce the generic message with the
                            ' procedure name and number appended.
                            Case Else : StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"
                        End Select
                    End If
                End If
            End If

            ' The connection opened at the top is released here after the caught failures as well.
            CN.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates a support group or modifies an existing one, given its GUID and a description.
    ''' Unlike the coverage methods it takes no contract, and its positive codes tell creation (1)
    ''' apart from modification (2).
    ''' </summary>
    Friend Sub NuovoGruppoSupporto(ByVal Server As String, _
                                   ByVal DataBase As String, _
                                   ByVal Organizzazione As Guid, _
                                   ByVal GruppoSupporto As Guid, _
                                   ByVal Descrizione As String)
        ' ********************************************************************************
        ' Caricamento di un nuovo Gruppo Supporto
        ' ********************************************************************************

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPGruppoSupportoCreaOModifica).NomeOggetto
        ' The shared result fields are reset, as in the other methods, so that the outcome
        ' reflects this call only.
        ErroreFunzione = False
        NumeroErrore = 0
        ' ********************************************************************************
        '   Apertura della connessione
        ' ********************************************************************************
        Dim CN As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean

        Try
            ' A failed Open leaves the exception message in StringaErrore and skips every database
            ' step.
            CN.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' ********************************************************************************
        '   Controllo la presenza della stored procedure
        ' ********************************************************************************
        If Not ErroreConnessione Then
            ' The existence probe is run against this procedure's name from Schema before anything
            ' is written.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim CMD As New SqlCommand(StringaSQL, CN)
            CMD.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" + NomeComando + "]"
            Try
                ' If the check query throws, the message is kept and the procedure is not called.
                TabellaSQL = CMD.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs on the same connection.
                    .Close()
                End With
            End If
            ' ********************************************************************************
            '   Creazione del comando
            ' ********************************************************************************
            If Not ErroreFunzione Then
                Try
                    ' The procedure name becomes the command text, and its parameters are added
                    ' below by name.
                    CMD = New SqlCommand(NomeComando, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                ' ********************************************************************************
                '   Impostazione dei parametri
                ' ********************************************************************************
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    ' Seeded with 0 as InputOutput, so an unassigned status reads back as 0 and
                    ' counts as failure.
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    CMD.Parameters(NomeParametroSQL).Value = 0
                    CMD.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    ' ********************************************************************************
                    '   Impostazione dei parametri
                    ' ********************************************************************************
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Organizzazione
                    ' The GUID identifies the group; whether the procedure creates or modifies is
                    ' shown by the returned code, 1 or 2.
                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = GruppoSupporto
                    NomeParametroSQL = "@DescrizioneGruppoSupporto"
                    ' Sent as VarChar, a non-Unicode type. No Size is set, so the parameter length
                    ' follows the length of the string value.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Descrizione
                    ' ********************************************************************************
                    '   Lettura dei dati
                    ' ********************************************************************************
                    Try
                        ' Exceptions set NumeroErrore to 1001 and bypass the code mapping below.
                        CMD.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Both 1 and 2 are positive, so creation and modification each leave
                        ' ErroreFunzione False.
                        NumeroErrore = CInt(CMD.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' -1 and -2 both map to the same execution-error message, so callers
                        ' cannot tell them apart from StringaErrore alone; NumeroErrore keeps the
                        ' exact code.
                        Select Case NumeroErrore
                            Case 1 : StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case -1 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2 : StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                            Case -2 : StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 : StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Unlisted codes, including an unassigned 0, produce the generic text
                            ' with the procedure name and number appended.
                            Case Else : StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" + NomeComando + " [" + CStr(NumeroErrore) + "])"
                        End Select
                    End If
                End If
            End If

            ' The connection is closed here whether the procedure succeeded or one of the caught
            ' steps failed.
            CN.Close()
        Else
            ' On a connection failure NumeroErrore stays 0 and StringaErrore holds the Open
            ' exception message.
            ErroreFunzione = True
        End If

    End Sub
End Class

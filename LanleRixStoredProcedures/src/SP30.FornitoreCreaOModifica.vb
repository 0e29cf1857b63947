' Calls SQL Server stored procedures that set an organization's hardware-log flags and that
' create, modify or delete a supplier, one method per operation, each opening its own connection
' from the given server and database names. Every method follows the same path: it gets the
' procedure name from Schema by an object code, checks in sysobjects that a dbo object of that
' name exists, then runs it with a @Ritorno output code and the input values. Results are not
' returned but left in shared class fields, ErroreFunzione, NumeroErrore and StringaErrore, which
' the caller reads after the call; NomeComando, StringaSQL, TabellaSQL and the parameter fields
' are scratch state that each call overwrites. The 301 and 303 methods also read a @StringaErrore
' output; the 303 methods take their messages from StringaDescrizioneErrore30, while the others
' turn codes into resource strings in their own Select Case.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.Parametri30
Imports Microsoft.VisualBasic.CallType

Partial Public Class SP30


#Region "Organizzazione"

    ' ***********************************************************************************
    ' Configurazione del log hardware di un oggetto Organizzazione
    ' ***********************************************************************************
    Friend Sub SPOrganizzazioneConfiguraLogHardware301(ByVal Server As String, _
                                                       ByVal DataBase As String, _
                                                       ByVal Organizzazione As Guid, _
                                                       ByVal StatoLogHardware As Boolean, _
                                                       ByVal AttivaLogIPv4 As Boolean, _
                                                       ByVal AttivaLogIPv6 As Boolean)

        ' The name looked up here is used three times: for the existence check, as the command
        ' text of the stored procedure, and inside the unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneConfiguraLogHardware).NomeOggetto

        ' Resets the shared outcome fields so a previous call's result cannot leak into this one;
        ' NumeroErrore stays 0 on every path that fails before the procedure runs.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection belongs to this call alone and is built by StringaConnessione from the
        ' caller's server and database names; it is closed at the end of the branch where Open
        ' succeeded.
        Dim SQLConn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComm As SqlClient.SqlCommand

        Dim Anomalia As Boolean

        ' A failed Open is not rethrown: Anomalia records it and the exception text becomes
        ' StringaErrore, and the Else at the end of the method then sets ErroreFunzione.
        Try
            SQLConn.Open()
        Catch ex As Exception
            Anomalia = True
            StringaErrore = ex.Message
        End Try

        If Anomalia = False Then

            ' Existence check: object_id turns the bracketed dbo name into an id, or NULL when no
            ' such object exists, and no id equals NULL, so the query returns one row when the
            ' procedure is installed and none otherwise.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            SQLComm = New SqlCommand(StringaSQL, SQLConn)
            ' The name travels as a parameter rather than being spliced into the SQL, and the
            ' [dbo].[name] form makes object_id look only in the dbo schema.
            SQLComm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                ' If the lookup query itself fails, ErroreFunzione is set here and TabellaSQL is
                ' never read, so the block below and the whole procedure call are skipped.
                TabellaSQL = SQLComm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                ' Only HasRows matters; no column of sysobjects is read. The reader is closed
                ' afterwards because the stored procedure runs next on the same connection.
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' Funzione non presente nella versione attiva
                        ErroreFunzione = True
                        ' A missing procedure ends the call with this message and NumeroErrore
                        ' still 0, as after a failed Open, whereas a failed procedure call below
                        ' sets 1001.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' *********************************************************************
            ' Inizio routine specifiche
            ' *********************************************************************

            If ErroreFunzione = False Then

                Try
                    ' The lookup command is replaced; with CommandType.StoredProcedure the text is
                    ' taken as the procedure name and the parameters below are bound to it by
                    ' name.
                    SQLComm = New SqlClient.SqlCommand(NomeComando, SQLConn)
                    SQLComm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is declared as an Output parameter, not a ReturnValue, so the
                    ' procedure is expected to assign it as an OUTPUT argument; its value after
                    ' execution decides both ErroreFunzione and the message.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Starting at 0 means a procedure that never assigns @Ritorno reports 0, which
                    ' the rule below treats as a failure.
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Variable-length output parameters need an explicit Size before execution;
                    ' 4000 is the largest non-MAX nvarchar length, and the text that comes back is
                    ' limited to it.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Inputs are set through the Parameters indexer by name, which reaches the
                    ' same object just returned into ParametroSQL.
                    SQLComm.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@StatoLogHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The three flags are sent as SQL bit values, so True and False reach the
                    ' procedure as 1 and 0.
                    SQLComm.Parameters(NomeParametroSQL).Value = StatoLogHardware

                    NomeParametroSQL = "@AttivaLogIPv4"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = AttivaLogIPv4

                    NomeParametroSQL = "@AttivaLogIPv6"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = AttivaLogIPv6

                    'Parametri output

                    Try
                        ' Any exception from the call, such as a SQL error or a mismatched
                        ' parameter list, sets NumeroErrore to 1001, a code none of the cases
                        ' below handles, and skips reading the outputs.
                        SQLComm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001

                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then
                        ' The output value is converted implicitly into the integer field; from
                        ' here on this code alone decides success.
                        NumeroErrore = SQLComm.Parameters("@Ritorno").Value

                        Try
                            ' If the output holds a database NULL, converting it to String throws,
                            ' and the Catch then falls back to an empty string instead of failing
                            ' the call.
                            StringaErrore = SQLComm.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Strictly positive codes mean success, zero and negative ones failure: a
                        ' return of 1 leaves ErroreFunzione False, while -4 sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Logica del programma: la compilazione delle stringhe va adattata 
                        ' alla procedura specifica
                        ' Lo sviluppatore può fare eventuali proposte nel manuale
                        Select Case NumeroErrore
                            ' Codes become localized resource strings. Case -1 sets nothing, so it
                            ' keeps the text the procedure put in @StringaErrore. Every other
                            ' code, -2 and unexpected positive ones included, gets the generic
                            ' message with name and code: a return of 7 leaves ErroreFunzione
                            ' False with the text ending " (name [7])".
                            Case 1
                                StringaErrore = My.Resources.Stato_log_modificato_correttamente
                            Case -1
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If

            End If
            ' *********************************************************************
            ' Fine routine specifiche
            ' *********************************************************************

            SQLConn.Close()

        Else
            ' Reached only when Open failed: StringaErrore already holds the exception text and
            ' NumeroErrore is 0.
            ErroreFunzione = True
        End If

    End Sub

    ' ***********************************************************************************
    '  Description: Configurazione del log hardware di un oggetto Organizzazione
    ' ***********************************************************************************
    Friend Sub SPOrganizzazioneConfiguraLogHardware303(ByVal Server As String, _
                                                       ByVal DataBase As String, _
                                                       ByVal Organizzazione As Guid, _
                                                       ByVal StatoLogHardware As Boolean, _
                                                       ByVal AttivaLogIPv4 As Boolean, _
                                                       ByVal AttivaLogIPv6 As Boolean)

        ' Same procedure name, parameters and flow as SPOrganizzazioneConfiguraLogHardware301;
        ' only the way return codes become messages differs, at the end.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneConfiguraLogHardware).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComm As SqlClient.SqlCommand

        Dim Anomalia As Boolean

        Try
            SQLConn.Open()
        Catch ex As Exception
            Anomalia = True
            StringaErrore = ex.Message
        End Try

        If Anomalia = False Then

            ' Same dbo existence check: no row means the procedure is missing from this database,
            ' and the call ends with the not-available message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            SQLComm = New SqlCommand(StringaSQL, SQLConn)
            SQLComm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = SQLComm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' Funzione non presente nella versione attiva
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' *********************************************************************
            ' Inizio routine specifiche
            ' *********************************************************************

            If ErroreFunzione = False Then

                Try
                    SQLComm = New SqlClient.SqlCommand(NomeComando, SQLConn)
                    SQLComm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Without an explicit Size this NVarChar output parameter would be rejected at
                    ' execution time.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@StatoLogHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = StatoLogHardware

                    NomeParametroSQL = "@AttivaLogIPv4"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = AttivaLogIPv4

                    NomeParametroSQL = "@AttivaLogIPv6"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = AttivaLogIPv6

                    'Parametri output

                    Try
                        SQLComm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' As in the 301 method, 1001 marks a failed ExecuteNonQuery and the
                        ' outputs are not read.
                        NumeroErrore = 1001

                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = SQLComm.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = SQLComm.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' A positive code still means success whatever message follows, so callers
                        ' should test ErroreFunzione and not the text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the text the procedure wrote to @StringaErrore; any
                        ' other code, successes included, has it replaced by
                        ' StringaDescrizioneErrore30 from the procedure name and code. Both
                        ' comparisons are always evaluated, as And does not short-circuit.
                        If NumeroErrore <> -1 And _
                        NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If


                    End If
                End If

            End If
            ' *********************************************************************
            ' Fine routine specifiche
            ' *********************************************************************

            SQLConn.Close()

        Else
            ' Failed Open: StringaErrore holds the exception text and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#Region "Fornitore"

    ' ***********************************************************************************
    ' Creazione di un oggetto Fornitore
    ' ***********************************************************************************
    Friend Sub SPFornitoreCreaOModifica300(ByVal Server As String, _
                                           ByVal DataBase As String, _
                                           ByVal Organizzazione As Guid, _
                                           ByVal Fornitore As Guid, _
                                           ByVal Descrizione As String)

        ' One procedure serves both creation and modification; the message table below treats
        ' return 1 as created and 2 as modified.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFornitoreCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComm As SqlClient.SqlCommand

        Dim Anomalia As Boolean

        Try
            SQLConn.Open()
        Catch ex As Exception
            Anomalia = True
            StringaErrore = ex.Message
        End Try

        If Anomalia = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            SQLComm = New SqlCommand(StringaSQL, SQLConn)
            SQLComm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = SQLComm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        ' This variant declares no @StringaErrore output, so the value cleared
                        ' here is overwritten by whichever Select Case branch runs after the
                        ' procedure.
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' Funzione non presente nella versione attiva
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' *********************************************************************
            ' Inizio routine specifiche
            ' *********************************************************************

            If ErroreFunzione = False Then

                Try
                    SQLComm = New SqlClient.SqlCommand(NomeComando, SQLConn)
                    SQLComm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' Only @Ritorno comes back from the procedure; no text output is read in this
                    ' method.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Both ids are sent as uniqueidentifier values; the organization id scopes the
                    ' supplier id.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Fornitore

                    NomeParametroSQL = "@DescrizioneFornitore"
                    ' The description goes as VarChar with no Size, so its length is taken from
                    ' the value given.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Descrizione


                    'Parametri output

                    Try
                        SQLComm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' A thrown exception leaves 1001 here, and the Select Case below is
                        ' skipped because ErroreFunzione is already True.
                        NumeroErrore = 1001

                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then
                        ' Same rule: any positive code is success, so both 1 and 2 leave
                        ' ErroreFunzione False.
                        NumeroErrore = SQLComm.Parameters("@Ritorno").Value

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Logica del programma: la compilazione delle stringhe va adattata 
                        ' alla procedura specifica
                        ' Lo sviluppatore può fare eventuali proposte nel manuale
                        Select Case NumeroErrore
                            ' Codes -1 and -2 both give the generic execution-error message here,
                            ' while the 303 method keeps the procedure's own text for them. An
                            ' unlisted code such as -8 falls to Case Else: ErroreFunzione True and
                            ' the unspecified-error text with name and code.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If

            End If
            ' *********************************************************************
            ' Fine routine specifiche
            ' *********************************************************************

            SQLConn.Close()

        Else
            ' Failed Open: StringaErrore holds the exception text and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

    ' ***********************************************************************************
    '  Description: Creazione o modifica di un oggetto Fornitore
    ' ***********************************************************************************
    Friend Sub SPFornitoreCreaOModifica303(ByVal Server As String, _
                                           ByVal DataBase As String, _
                                           ByVal Organizzazione As Guid, _
                                           ByVal Fornitore As Guid, _
                                           ByVal Descrizione As String)

        ' Same procedure and inputs as SPFornitoreCreaOModifica300, plus the @StringaErrore
        ' output; messages come from StringaDescrizioneErrore30 except for codes -1 and -2.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFornitoreCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComm As SqlClient.SqlCommand

        Dim Anomalia As Boolean

        Try
            SQLConn.Open()
        Catch ex As Exception
            Anomalia = True
            StringaErrore = ex.Message
        End Try

        If Anomalia = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            SQLComm = New SqlCommand(StringaSQL, SQLConn)
            SQLComm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = SQLComm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' Funzione non presente nella versione attiva
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' *********************************************************************
            ' Inizio routine specifiche
            ' *********************************************************************

            If ErroreFunzione = False Then

                Try
                    SQLComm = New SqlClient.SqlCommand(NomeComando, SQLConn)
                    SQLComm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' This output is what carries the procedure's own text for codes -1 and -2; a
                    ' NULL value becomes an empty string when it is read below.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Fornitore

                    NomeParametroSQL = "@DescrizioneFornitore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Descrizione


                    'Parametri output

                    Try
                        SQLComm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Failed procedure call: 1001 is kept and StringaDescrizioneErrore30 is
                        ' not consulted, so the message is the raw exception text.
                        NumeroErrore = 1001

                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = SQLComm.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = SQLComm.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Success is decided by the sign of the code alone, before and apart from
                        ' the message lookup below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example a return of 2 sets ErroreFunzione False and replaces the
                        ' procedure's text with StringaDescrizioneErrore30's description, while -2
                        ' sets it True and keeps the text the procedure returned.
                        If NumeroErrore <> -1 And _
                        NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If


                    End If
                End If

            End If

            ' *********************************************************************
            ' Fine routine specifiche
            ' *********************************************************************

            SQLConn.Close()

        Else
            ' Failed Open: StringaErrore holds the exception text and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

    ' ***********************************************************************************
    '  Description: Eliminazione di un oggetto Fornitore
    ' ***********************************************************************************
    Friend Sub SPFornitoreElimina300(ByVal Server As String, _
                                     ByVal DataBase As String, _
                                     ByVal Organizzazione As Guid, _
                                     ByVal Fornitore As Guid)

        ' Deletion uses its own procedure code and sends only the organization and supplier ids;
        ' with no @StringaErrore output, the Select Case below supplies every message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFornitoreElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim SQLConn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim SQLComm As SqlClient.SqlCommand

        Dim Anomalia As Boolean

        Try
            SQLConn.Open()
        Catch ex As Exception
            Anomalia = True
            StringaErrore = ex.Message
        End Try

        If Anomalia = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            SQLComm = New SqlCommand(StringaSQL, SQLConn)
            ' Same dbo existence check as the other methods, against the delete procedure's name.
            SQLComm.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = SQLComm.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' Funzione non presente nella versione attiva
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' *********************************************************************
            ' Inizio routine specifiche
            ' *********************************************************************

            If ErroreFunzione = False Then

                Try
                    SQLComm = New SqlClient.SqlCommand(NomeComando, SQLConn)
                    SQLComm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is the only output; as elsewhere it starts at 0, so an unassigned
                    ' value reads as a failure.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComm.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComm.Parameters(NomeParametroSQL).Value = Fornitore

                    Try
                        ' An exception here sets 1001 and leaves the message as the exception
                        ' text, skipping the code table below.
                        SQLComm.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001

                        StringaErrore = ex.Message

                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = SQLComm.Parameters("@Ritorno").Value

                        ' Only code 1 is a known success for this procedure; any other positive
                        ' code still sets ErroreFunzione False but gets the unspecified-error
                        ' text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Logica del programma: la compilazione delle stringhe va adattata 
                        ' alla procedura specifica
                        ' Lo sviluppatore può fare eventuali proposte nel manuale
                        Select Case NumeroErrore
                            ' The codes differ from the create procedure's: -8 reports a missing
                            ' object and -7 a supplier still assigned to at least one hardware
                            ' object, so the two tables are not interchangeable. Code -2 is
                            ' unlisted here and gets the unspecified-error text with name and
                            ' code.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If

            End If
            ' *********************************************************************
            ' Fine routine specifiche
            ' *********************************************************************

            SQLConn.Close()

        Else
            ' Failed Open: StringaErrore holds the exception text and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

End Class

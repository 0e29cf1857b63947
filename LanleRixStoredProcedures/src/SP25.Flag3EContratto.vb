' Calls SQL Server stored procedures that delete or create/modify records for an organization,
' each one looked up by object code in Schema.OggettoDataBase. Every method runs the same
' sequence. It opens its own connection. It checks in Sysobjects that the procedure exists. It
' builds a StoredProcedure command with an InputOutput @Ritorno smallint plus identifier and data
' parameters, executes it, and turns the returned code into a localized message. Nothing is
' returned: results are left in the class members ErroreFunzione, NumeroErrore and StringaErrore,
' and each call overwrites them. A caller must therefore read them right after the call and before
' making another one.
Imports System.Data.SqlClient

Partial Public Class SP25



#Region "Gestione delle aziende"

    ''' <summary>
    ''' Deletes the record identified by Flag within Organizzazione using the procedure registered
    ''' under SPFlag2Elimina. On return, ErroreFunzione is True on any failure. NumeroErrore holds
    ''' the procedure's code, or 1001 if execution threw, or 0 if the connection or the existence
    ''' check failed. StringaErrore holds a localized message or the exception text.
    ''' </summary>
    Friend Sub EliminaFlag2(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)

        ' Local flag, False by default, so a failed Open is tracked apart from ErroreFunzione; it
        ' is folded into ErroreFunzione only in the final Else branch.
        Dim ErroreCreazioneConnessione As Boolean

        ' The procedure name comes from the schema table rather than a literal, so the same name
        ' feeds the existence check, the command text and the fallback error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFlag2Elimina).NomeOggetto

        ' Both outputs are reset because they are class members holding the previous call's
        ' outcome; StringaErrore needs no reset since every path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new connection per call, built from the server and database names; it is closed at the
        ' end of the connected branch.
        Dim Connessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' An Open failure (unreachable server, rejected login, missing database) is caught so
            ' the method does not throw; the exception text stays in StringaErrore.
            Connessione.Open()
        Catch ex As Exception
            ErroreCreazioneConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Existence check first: object_id resolves the schema-qualified name, and Sysobjects
        ' returns a row only when an object with that id exists; an unknown name gives NULL and
        ' therefore no rows.
        If Not ErroreCreazioneConnessione Then
            'Verifico la presenza della stored procedure sul database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' The name travels as a parameter and is wrapped in [dbo].[...] so object_id searches
            ' the dbo schema; a name X becomes "[dbo].[X]".
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' TabellaSQL is a class member holding the open reader until it is closed below.
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only the presence of a row matters; no column is read. A database without
                    ' the procedure gets the "not available for this version" message, and the
                    ' call itself is skipped.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a SqlConnection allows only one open reader at a time
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' Comando is reassigned. With CommandType.StoredProcedure, the CommandText is
                    ' taken as the procedure name and the parameters below are bound by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' Preparazione dei parametri da inviare al server
                    ''''''''''''''''''''''''''''''''''''''''''''''''''

                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is InputOutput, seeded with 0, and carries the outcome code written
                    ' by the procedure; it is read back only after ExecuteNonQuery returns.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' The organization and target identifiers are sent as uniqueidentifier; these
                    ' parameter names must match the procedure's declared names exactly or the
                    ' call fails.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        ' Any SQL error or timeout is caught. NumeroErrore becomes 1001 so callers
                        ' can tell a failed execution from a code returned by the procedure.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Any positive code counts as success, and zero or negative as failure.
                        ' For example, if the procedure sets @Ritorno to -5, then NumeroErrore is
                        ' -5, ErroreFunzione is True and the read-only-organization message is
                        ' chosen.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes with no case, including 0, fall to Case Else, whose text appends
                        ' the procedure name and number, e.g. " (name [0])". A positive unlisted
                        ' code such as 3 leaves ErroreFunzione False yet still picks the
                        ' unspecified-error text.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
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
            ' Reached on every path where Open succeeded, so the connection opened above is closed
            ' whatever the outcome of the check or the call.
            Connessione.Close()
        Else
            ' The connection could not be opened. NumeroErrore stays 0 and StringaErrore keeps the
            ' exception text from the Open attempt.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates or modifies the record identified by Flag3 with the given Descrizione, via the
    ''' procedure registered under SPFlag3CreaOModifica. Connection handling, the existence check
    ''' and the output members work as in EliminaFlag2; only the parameters and the code table
    ''' differ.
    ''' </summary>
    Friend Sub NuovoFlag3(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag3 As Guid, ByVal Descrizione As String)

        Dim ErroreCreazioneConnessione As Boolean

        ' A single procedure serves both creation and update; which one happened is known only
        ' from the return code, 1 for created and 2 for modified.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFlag3CreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreCreazioneConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Failing Open skips everything below and lands in the final Else, leaving NumeroErrore at
        ' 0.
        If Not ErroreCreazioneConnessione Then
            'Verifico la presenza della stored procedure sul database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure command is built, for the same
                    ' single-open-reader rule as in EliminaFlag2.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' Preparazione dei parametri da inviare al server
                    ''''''''''''''''''''''''''''''''''''''''''''''''''

                    NomeParametroSQL = "@Ritorno"
                    ' Same InputOutput return slot as in EliminaFlag2, seeded with 0 and read
                    ' after execution.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag3

                    ' Descrizione is sent as varchar with no explicit size, so SqlClient infers
                    ' the size from the value's length on each call.
                    NomeParametroSQL = "@DescrizioneFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception during execution, distinct from every code the
                        ' procedure itself reports.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Same rule as in EliminaFlag2: a positive code is success. For example, a
                        ' return of 2 gives ErroreFunzione False with the "modified" message.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' This table differs from the delete methods. Here -7 means the object
                        ' does not exist, while in the delete methods that is -9 and -7 means the
                        ' object is assigned to a service call. Both -1 and -2 map to the generic
                        ' execution-error message.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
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
            ' Closes the connection on every path where it was opened.
            Connessione.Close()
        Else
            ' Open failed; the exception text set earlier remains the message.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub EliminaFlag3(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Flag As Guid)

        Dim ErroreCreazioneConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPFlag3Elimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreCreazioneConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Skipped when Open failed; the final Else then sets ErroreFunzione.
        If Not ErroreCreazioneConnessione Then
            'Verifico la presenza della stored procedure sul database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' Raised when the procedure object is absent from this database; the
                        ' delete call is not attempted.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' Only the command construction sits in this Try; parameter setup below runs
                    ' outside any handler.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' Preparazione dei parametri da inviare al server
                    ''''''''''''''''''''''''''''''''''''''''''''''''''

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The parameter is named @SIDFlag3, so this call binds correctly only to a
                    ' procedure declaring that name.
                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Positive codes mean success; 1 is the only positive code with its own
                        ' message here.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Same meanings as EliminaFlag2: 1 deleted, -9 not found, -8 failure
                        ' removing components from the related tables, -7 still assigned to a
                        ' service call, -6 system object, -5 read-only organization, -4
                        ' organization not present, -3 outside the licence terms.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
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
            ' Closes the connection on every path where it was opened.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Creates or modifies a contract for the organization, with description, type, expiry date and
    ''' ticket counters, via the procedure registered under SPContrattoCreaOModifica. The flow and
    ''' output members match NuovoFlag3, and so does the code table.
    ''' </summary>
    Friend Sub NuovoContratto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Descrizione As String,
                              ByVal Tipo As Byte, ByVal Scadenza As Date, ByVal TicketMax As Integer, ByVal TicketUsati As Integer)

        Dim ErroreCreazioneConnessione As Boolean

        ' As with NuovoFlag3, one procedure covers both insert and update, told apart by return
        ' code 1 or 2.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPContrattoCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreCreazioneConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Skipped when Open failed; the final Else then sets ErroreFunzione.
        If Not ErroreCreazioneConnessione Then
            'Verifico la presenza della stored procedure sul database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the procedure runs on the same connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' Preparazione dei parametri da inviare al server
                    ''''''''''''''''''''''''''''''''''''''''''''''''''

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@DescrizioneContratto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    ' Tipo is a Byte, and TinyInt has the same 0 to 255 range, so the value always
                    ' fits.
                    NomeParametroSQL = "@TipoContratto"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Tipo

                    ' SQL datetime covers a narrower range than .NET Date, so a value such as
                    ' Date.MinValue fails during execution and ends as code 1001 rather than a
                    ' procedure code.
                    NomeParametroSQL = "@DataScadenzaContratto"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Scadenza

                    ' Both ticket counters are sent unchanged; this method does not compare
                    ' TicketUsati with TicketMax or reject negative values.
                    NomeParametroSQL = "@NumeroTicketMax"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TicketMax

                    NomeParametroSQL = "@NumeroTicketUsati"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TicketUsati

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' An exception here, including a datetime out of range, yields 1001 with
                        ' the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Same positive-means-success rule; for example, a return of 1 gives
                        ' ErroreFunzione False and the "created" message.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Same code table as NuovoFlag3, so -7 here means the object does not
                        ' exist.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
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
                                ' Unlisted codes, including 0, produce the generic message with
                                ' the procedure name and the number in brackets.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection on every path where it was opened.
            Connessione.Close()
        Else
            ' Open failed; NumeroErrore stays 0 and StringaErrore holds the exception text.
            ErroreFunzione = True
        End If

    End Sub

#End Region


End Class

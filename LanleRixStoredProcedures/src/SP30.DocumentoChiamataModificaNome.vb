' Renames or deletes a document attached to a call, identified by organisation, reference year and
' call number, by running a stored procedure whose name is looked up in Schema. Every method
' follows the same path: open a connection, check through sysobjects that the procedure exists in
' the target database, bind parameters, execute, then turn the @Ritorno output into
' ErroreFunzione, NumeroErrore and StringaErrore. Nothing is returned; outcomes and scratch values
' such as NomeComando and ParametroSQL live in class-level fields, so a caller must read the
' outcome after a call and before the next call on the same instance. The variants differ in how
' they execute and in how they map return codes to messages.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports LanleRix.Interfaccia
Imports LanleRix.StoredProcedures.OggettiComuni
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.StoredProcedures.Schema30
Imports LanleRix.StoredProcedures.LibrerieDiffusione30
Imports System.Xml.XPath
Imports System.Xml.Serialization

Partial Public Class SP30

#Region " Dichiarazione variabili "

#End Region

    '*******************************************************************************
    'Scopo:       Eliminazione del documento della chiamata
    '*******************************************************************************
    Friend Sub SPDocumentoChiamataElimina303_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid)
        ' LibreriaSP, built with the class's ConnectionTimeOut, supplies the helpers that wait for
        ' the asynchronous execution and cancel it.
        Dim LibreriaSP As New SP(ConnectionTimeOut)
        Dim dbConnection As SqlConnection
        Dim dbCommand As SqlCommand
        Dim ErroreConnessione As Boolean
        Dim ResultAsincrono As IAsyncResult

        ' The procedure name is taken from the schema entry for the delete code and kept in the
        ' shared NomeComando, so the existence check, the command and StringaDescrizioneErrore30
        ' all use the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataElimina).NomeOggetto
        ' The outcome fields are reset so values from an earlier call on this instance cannot leak
        ' into this one; NumeroErrore stays 0 if the connection cannot be opened.
        ErroreFunzione = False
        NumeroErrore = 0
        ' StringaConnessioneAsincrona is used instead of StringaConnessione because the procedure
        ' is started with BeginExecuteNonQuery further down.
        dbConnection = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        Try
            ' A failed Open only records the exception message here; ErroreFunzione is raised in
            ' the Else branch at the end.
            dbConnection.Open()
        Catch excErr As Exception
            ErroreConnessione = True
            StringaErrore = excErr.Message
        End Try
        If ErroreConnessione = False Then
            ' object_id resolves the bracketed name, and the query returns a row only if that
            ' object exists. A database without this procedure therefore gets the resource message
            ' for an unavailable procedure instead of a SQL error from calling it.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            dbCommand = New SqlCommand(StringaSQL, dbConnection)
            ' The object name is bound as a parameter rather than concatenated into the SQL text.
            ' The brackets added around NomeComando let object_id accept a name containing special
            ' characters.
            dbCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = dbCommand.ExecuteReader()
            Catch excErr As Exception
                ErroreFunzione = True
                StringaErrore = excErr.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only whether a row exists matters; no column of the result is read.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, since SqlClient allows one open reader per connection unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    ' dbCommand is replaced on the same open connection, with the procedure name
                    ' as command text.
                    dbCommand = New SqlCommand(NomeComando, dbConnection)
                    dbCommand.CommandType = CommandType.StoredProcedure
                Catch excErr As Exception
                    ErroreFunzione = True
                    StringaErrore = excErr.Message
                End Try
                If ErroreFunzione = False Then
                    ' @Ritorno and @StringaErrore are filled by the procedure. @StringaErrore
                    ' needs an explicit Size because SqlClient rejects a variable-length output
                    ' parameter of size 0.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' SqlClient binds stored procedure parameters by name, so these names must
                    ' match the procedure's own, while their order does not matter.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDDocumento

                    Try
                        ' A failure while starting the query is tagged -101. A failure while
                        ' ending it is tagged 1001 and a timeout -1002, so the caller can tell the
                        ' three stages apart.
                        ResultAsincrono = dbCommand.BeginExecuteNonQuery()
                    Catch excErr As Exception
                        ErroreFunzione = True
                        NumeroErrore = -101
                        StringaErrore = excErr.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' AttendiRitardoQueryAsincrona receives the async handle and the two
                        ' timeouts held by the class. True means the query finished in time and
                        ' its result can be collected.
                        If LibreriaSP.AttendiRitardoQueryAsincrona(ResultAsincrono, AsyncQueryTimeOut, SleepThreadTimeOut) = True Then
                            Try
                                ' EndExecuteNonQuery rethrows a server error raised during
                                ' execution, and output parameter values are available only after
                                ' it returns.
                                dbCommand.EndExecuteNonQuery(ResultAsincrono)
                            Catch excErr As Exception
                                ErroreFunzione = True
                                NumeroErrore = 1001
                                StringaErrore = excErr.Message
                            End Try
                            If ErroreFunzione = False Then
                                ' A positive @Ritorno means success, and zero or a negative value
                                ' means failure. For example, 1 leaves ErroreFunzione False, while
                                ' 0 or -3 sets it True.
                                NumeroErrore = dbCommand.Parameters("@Ritorno").Value
                                Try
                                    ' The Try absorbs a failed conversion, such as a NULL output
                                    ' that cannot become a String, and leaves an empty message.
                                    StringaErrore = dbCommand.Parameters("@StringaErrore").Value
                                Catch excErr As Exception
                                    StringaErrore = ""
                                End Try
                                If NumeroErrore > 0 Then
                                    ErroreFunzione = False
                                Else
                                    ErroreFunzione = True
                                End If
                                ' For -1 and -2 the text the procedure wrote into @StringaErrore
                                ' is kept. Every other code, success included, has its text
                                ' replaced by StringaDescrizioneErrore30 for this command and
                                ' code.
                                If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                            End If
                        Else
                            ' On timeout the pending command is cancelled through LibreriaSP
                            ' before the failure is reported.
                            LibreriaSP.AnnullaQueryAsincrona(dbCommand, ResultAsincrono)
                            ErroreFunzione = True
                            NumeroErrore = -1002
                            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Reached whether the procedure ran, was missing or timed out.
            dbConnection.Close()
        Else
            ' StringaErrore already holds the message from the failed Open.
            ErroreFunzione = True
        End If
    End Sub
    '*******************************************************************************
    'Scopo:       Modifica del Nome del documento
    '*******************************************************************************
    Friend Sub SPDocumentoChiamataModificaNome300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)
        Dim dbConnection As SqlConnection
        Dim dbCommand As SqlCommand
        Dim ErroreConnessione As Boolean

        ' Uses the same schema code as the 302 and 303 variants. The versions differ in which
        ' output parameters they declare and in how they map @Ritorno.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataModificaNome).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Synchronous variant: the ordinary connection string is used, and ExecuteNonQuery blocks
        ' until the procedure ends.
        dbConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            dbConnection.Open()
        Catch excErr As Exception
            ErroreConnessione = True
            StringaErrore = excErr.Message
        End Try
        If ErroreConnessione = False Then
            ' Same existence check as in the delete method. If the procedure is absent, nothing is
            ' executed and only the connection is closed.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            dbCommand = New SqlCommand(StringaSQL, dbConnection)
            dbCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = dbCommand.ExecuteReader()
            Catch excErr As Exception
                ErroreFunzione = True
                StringaErrore = excErr.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    dbCommand = New SqlCommand(NomeComando, dbConnection)
                    dbCommand.CommandType = CommandType.StoredProcedure
                Catch excErr As Exception
                    ErroreFunzione = True
                    StringaErrore = excErr.Message
                End Try
                If ErroreFunzione = False Then
                    ' This version declares only @Ritorno as output, with no @StringaErrore, so
                    ' every message comes from the Select Case below.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDDocumento

                    ' @NomeDocumento carries the new name. It is bound as VarChar with no explicit
                    ' size, so its length follows the value passed.
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try
                        ' Any exception from execution is reported as 1001 with the exception
                        ' message, and @Ritorno is not read.
                        dbCommand.ExecuteNonQuery()
                    Catch excErr As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = excErr.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' @Ritorno is read only after ExecuteNonQuery has completed without an
                        ' exception.
                        NumeroErrore = dbCommand.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Example: @Ritorno -6 sets ErroreFunzione True with the message that an
                        ' object with the same name already exists, and -4 gives the empty-name
                        ' message. An unlisted code such as 0 or -2 gives the generic message
                        ' followed by the command name and the code in square brackets.
                        Select Case NumeroErrore
                            Case 1 : StringaErrore = My.Resources.Nome_documento_modificato_correttamente
                            Case -1 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed after both a successful run and a handled failure.
            dbConnection.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    '*******************************************************************************
    'Scopo:       Modifica del Nome del documento
    '*******************************************************************************
    Friend Sub SPDocumentoChiamataModificaNome302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)
        Dim dbConnection As SqlConnection
        Dim dbCommand As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataModificaNome).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Synchronous like the 300 variant, but this version also reads the procedure's
        ' @StringaErrore output.
        dbConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            dbConnection.Open()
        Catch excErr As Exception
            ErroreConnessione = True
            StringaErrore = excErr.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            dbCommand = New SqlCommand(StringaSQL, dbConnection)
            dbCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = dbCommand.ExecuteReader()
            Catch excErr As Exception
                ErroreFunzione = True
                StringaErrore = excErr.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    dbCommand = New SqlCommand(NomeComando, dbConnection)
                    dbCommand.CommandType = CommandType.StoredProcedure
                Catch excErr As Exception
                    ErroreFunzione = True
                    StringaErrore = excErr.Message
                End Try
                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' Declared with Size 4000 and an empty initial value, as in the delete method,
                    ' so the procedure can send back its own error text.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDDocumento

                    ' Beyond @StringaErrore, the input parameters match the 300 variant, with the
                    ' new name bound as VarChar.
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try
                        dbCommand.ExecuteNonQuery()
                    Catch excErr As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = excErr.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' As in the other variants, @Ritorno is read only when ExecuteNonQuery did
                        ' not throw.
                        NumeroErrore = dbCommand.Parameters("@Ritorno").Value
                        Try
                            ' If the output cannot be converted, for example because it is NULL,
                            ' the message falls back to an empty string.
                            StringaErrore = dbCommand.Parameters("@StringaErrore").Value
                        Catch excErr As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The codes differ from the 300 mapping: -6 now means a read-only
                        ' organisation and -8 a duplicate name. Case -1 has no statement, so the
                        ' procedure's own text survives; @Ritorno -1 with text "x" leaves
                        ' ErroreFunzione True and StringaErrore "x". Code -2 is not listed and
                        ' falls to Case Else.
                        Select Case NumeroErrore
                            Case -1
                            Case 1 : StringaErrore = My.Resources.Nome_documento_modificato_correttamente
                            Case -9 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
                            Case -8 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -7 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                            Case -4 : StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any code not listed, including 0, yields the generic message with
                            ' the command name and numeric code appended.
                            Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closed on every path that opened the connection and did not throw.
            dbConnection.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Takes the same inputs and follows the same connection flow as the 302 variant, but resolves
    ''' messages through StringaDescrizioneErrore30 instead of a fixed Select Case. The procedure's
    ''' own text is kept for -1 and -2.
    ''' </summary>
    Friend Sub SPDocumentoChiamataModificaNome303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)
        Dim dbConnection As SqlConnection
        Dim dbCommand As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoChiamataModificaNome).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' Synchronous: ExecuteNonQuery below blocks for the whole run, and no asynchronous timeout
        ' applies.
        dbConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            dbConnection.Open()
        Catch excErr As Exception
            ErroreConnessione = True
            StringaErrore = excErr.Message
        End Try
        If ErroreConnessione = False Then
            ' If the procedure is missing, execution stops here with the unavailable-version
            ' message, ErroreFunzione True and NumeroErrore 0.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            dbCommand = New SqlCommand(StringaSQL, dbConnection)
            dbCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = dbCommand.ExecuteReader()
            Catch excErr As Exception
                ErroreFunzione = True
                StringaErrore = excErr.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that follows.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    ' If building the command fails, only the message is kept and NumeroErrore
                    ' stays 0.
                    dbCommand = New SqlCommand(NomeComando, dbConnection)
                    dbCommand.CommandType = CommandType.StoredProcedure
                Catch excErr As Exception
                    ErroreFunzione = True
                    StringaErrore = excErr.Message
                End Try
                If ErroreFunzione = False Then
                    ' The output parameters are declared the same way as in the 302 variant;
                    ' @StringaErrore is sized 4000 so the procedure can return its text.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Order here is irrelevant because binding is by name; the new name goes in
                    ' @NomeDocumento.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = dbCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    dbCommand.Parameters(NomeParametroSQL).Value = NomeDocumento

                    Try
                        ' A thrown exception sets NumeroErrore to 1001 with ErroreFunzione True.
                        ' StringaDescrizioneErrore30 is not consulted on this path, so the
                        ' exception text reaches the caller.
                        dbCommand.ExecuteNonQuery()
                    Catch excErr As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = excErr.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = dbCommand.Parameters("@Ritorno").Value
                        Try
                            ' An output that cannot become a String leaves the message empty; for
                            ' codes other than -1 and -2 it is overwritten anyway.
                            StringaErrore = dbCommand.Parameters("@StringaErrore").Value
                        Catch excErr As Exception
                            StringaErrore = ""
                        End Try
                        ' Example: @Ritorno 1 gives ErroreFunzione False and a description from
                        ' StringaDescrizioneErrore30, while -2 gives True and keeps the
                        ' procedure's own text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The And operator evaluates both comparisons; the text is replaced only
                        ' when the code is neither -1 nor -2.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
            ' Closed after both success and handled failures, before the shared fields are read by
            ' the caller.
            dbConnection.Close()
        Else
            ' Connection failure: StringaErrore holds the Open exception message, and NumeroErrore
            ' remains 0.
            ErroreFunzione = True
        End If
    End Sub

End Class

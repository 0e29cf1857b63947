' Runs a database stored procedure that creates a service call or modifies an existing one, in two
' variants that differ only in how a failing return code becomes a message. Each method first
' checks in sysobjects that the procedure exists in the target database, then binds every argument
' to a named parameter, runs the procedure and reads back the return code, the server message and
' the call's year and number. Neither method returns a value: each writes ErroreFunzione,
' NumeroErrore and StringaErrore, plus AnnoRiferimentoInterno and NumeroChiamataInterno on
' success, and the caller reads these afterwards. Both also reuse the same working members
' (StringaSQL, TabellaSQL, ParametroSQL and others), so overlapping calls would overwrite each
' other's state and results.
Imports LanleRix.Functions
Imports LanleRix.SharedFunctions
Imports LanleRix.StoredProcedures.Tables
Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports System.Data.SqlClient

Partial Public Class SP30

    Friend Sub SPChiamataCreaOModifica302(Server As String, DataBase As String, Organizzazione As Guid, Anno As Int16, Chiamata As Int32, Hardware As Guid, NomeContatto As String, TelefonoContatto As String, EMailContatto As String, Guasto As Guid, NoteGuasto As String, Flag1 As Guid, NoteFlag1 As String, Flag2 As Guid, NoteFlag2 As String, Flag3 As Guid, NoteFlag3 As String, Contratto As Guid, Copertura As Guid, Priorità As Guid, GruppoSupporto As Guid)
        'Versione 3.0.2
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaOModifica).NomeOggetto
        ' Resets the outcome state so that a failure left by an earlier call cannot leak into this
        ' one. Each later step runs only while ErroreFunzione is still false.
        ErroreFunzione = False
        NumeroErrore = 0
        ' The connection belongs to this call alone. It is closed only on the path where Open
        ' succeeded.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            ' If Open fails, StringaErrore holds the exception message and control goes straight
            ' to the outer Else, with NumeroErrore still 0.
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            ' Checks for the procedure before calling it. object_id yields NULL for an unknown
            ' name, so the query returns no rows when this database lacks the procedure.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Quotes the name in brackets under the dbo schema and doubles any closing bracket so
            ' it cannot end the quoted identifier early. For example, a name a]b becomes
            ' [dbo].[a]]b]. Passing the name as a parameter keeps it out of the SQL text.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Replace(NomeComando, "]", "]]") & "]"
            Try
                ' The reader is held in TabellaSQL, which is shared state rather than a local, so
                ' it has to be closed before anything else reuses that member.
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only whether a row exists matters; no column is read. A missing procedure is
                    ' reported as not available for this version instead of surfacing as a SQL
                    ' error, and nothing is executed.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because a connection cannot run another command while a reader on
                    ' it is open (unless multiple active result sets are enabled).
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                Try
                    ' The command text is just the procedure name. With
                    ' CommandType.StoredProcedure, SqlClient sends parameters by name, so their
                    ' order below does not matter, but each name must match the procedure's
                    ' declaration.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' @Ritorno is an output parameter, not a ReturnValue parameter. Its value
                    ' alone decides success or failure below.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' A variable-length output parameter needs an explicit Size or execution
                    ' fails. 4000 is the largest nvarchar length below max, so a longer server
                    ' message comes back truncated.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' No Direction is set here, so this parameter keeps the default Input
                    ' direction. The same holds for every SID and text parameter below that sets
                    ' none.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    ' The year travels as smallint and the number as int, matching the Int16 and
                    ' Int32 arguments.
                    NomeParametroSQL = "@I_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL).Value = Anno
                    NomeParametroSQL = "@I_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL).Value = Chiamata
                    ' The two output parameters return the year and number of the call that was
                    ' created or modified. They carry no input value.
                    NomeParametroSQL = "@O_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    NomeParametroSQL = "@O_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware
                    ' The text parameters have no explicit size, so ADO.NET infers it from each
                    ' string's length. A string that is Nothing leaves the parameter value unset,
                    ' and ADO.NET does not send such a parameter, rather than sending SQL NULL.
                    NomeParametroSQL = "@NomeContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeContatto
                    NomeParametroSQL = "@TelefonoContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TelefonoContatto
                    NomeParametroSQL = "@EMailContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = EMailContatto
                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Guasto
                    NomeParametroSQL = "@NoteGuasto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteGuasto
                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag1
                    NomeParametroSQL = "@NoteFlag1"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag1
                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag2
                    NomeParametroSQL = "@NoteFlag2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag2
                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag3
                    NomeParametroSQL = "@NoteFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag3
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Priorità
                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto
                    Try
                        ' ExecuteNonQuery is enough because only output parameters are read. Any
                        ' rows the procedure might return are discarded.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised during execution, which keeps it apart
                        ' from the procedure's own return codes. On this path none of the outputs
                        ' are read.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The outcome is decided from @Ritorno alone; the message read that
                        ' follows cannot change it.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            ' CStr throws on a DBNull message, so the conversion falls back to an
                            ' empty string.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Only a positive code counts as success. Zero counts as a failure, like
                        ' the negative codes.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Maps the code to a user message. On failure this replaces the text read
                        ' from @StringaErrore, except for -1 and -2. Zero and any code not listed
                        ' fall to Case Else.
                        Select Case NumeroErrore
                            Case Is > 0
                                Try
                                    ' If the output year is DBNull or cannot be converted, the
                                    ' input year is used instead, and the number below works the
                                    ' same way. So a success whose outputs come back empty reports
                                    ' the input year and number.
                                    AnnoRiferimentoInterno = CInt(Comando.Parameters("@O_AnnoRiferimento").Value)
                                Catch ex As Exception
                                    AnnoRiferimentoInterno = Anno
                                End Try
                                Try
                                    ' CLng widens the int output into NumeroChiamataInterno. A
                                    ' failed conversion falls back to the Chiamata argument.
                                    NumeroChiamataInterno = CLng(Comando.Parameters("@O_NumeroChiamata").Value)
                                Catch ex As Exception
                                    NumeroChiamataInterno = Chiamata
                                End Try
                                ' Replaces any server message with a confirmation ending in
                                ' number, hyphen, year. For example, number 15 with year reference
                                ' 7 ends in " 15-7.".
                                StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."
                            ' For -1 and -2 there is no mapping, so StringaErrore keeps the text
                            ' read from @StringaErrore, or an empty string if that read failed.
                            Case -1, -2
                            Case -24
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
                            Case -23
                                StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
                            Case -22
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_una_volta_aperta_la_chiamata
                            Case -21
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                            Case -20
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
                            Case -19
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                            Case -18
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
                            Case -17
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
                            Case -16
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
                            Case -15
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
                            Case -14
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                            Case -13
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                            Case -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' For codes without an entry, including 0, the generic message is
                            ' followed by the procedure name and the code. For example, a return
                            ' of -30 appends " (name [-30])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Every path after a successful Open, including each failure above, falls through to
            ' this line, so the connection is closed in all of those cases.
            Connessione.Close()
        Else
            ' Reached only when Open failed. ErroreFunzione is already true and StringaErrore
            ' already holds the exception message.
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub SPChiamataCreaOModifica303(Server As String, DataBase As String, Organizzazione As Guid, Anno As Int16, Chiamata As Int32, Hardware As Guid, NomeContatto As String, TelefonoContatto As String, EMailContatto As String, Guasto As Guid, NoteGuasto As String, Flag1 As Guid, NoteFlag1 As String, Flag2 As Guid, NoteFlag2 As String, Flag3 As Guid, NoteFlag3 As String, Contratto As Guid, Copertura As Guid, Priorità As Guid, GruppoSupporto As Guid)
        'Versione 3.0.3
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataCreaOModifica).NomeOggetto
        ' Clears the flag and code left by any earlier call, since every later step tests
        ' ErroreFunzione.
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Same bracket quoting as in the other variant: closing brackets are doubled so the
            ' quoted name stays intact.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & Replace(NomeComando, "]", "]]") & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the stored procedure command is built, for the same
                    ' single-active-reader reason as in the other variant.
                    .Close()
                End With
            End If
            ' This point is reached only after a successful Open and a found procedure. A missing
            ' procedure leaves the version message in StringaErrore.
            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Explicit Size is required for this variable-length output parameter.
                    ' Messages longer than 4000 characters are cut off.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@I_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL).Value = Anno
                    NomeParametroSQL = "@I_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
                    Comando.Parameters(NomeParametroSQL).Value = Chiamata
                    NomeParametroSQL = "@O_AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    NomeParametroSQL = "@O_NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware
                    NomeParametroSQL = "@NomeContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeContatto
                    NomeParametroSQL = "@TelefonoContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TelefonoContatto
                    NomeParametroSQL = "@EMailContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = EMailContatto
                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Guasto
                    NomeParametroSQL = "@NoteGuasto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteGuasto
                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag1
                    NomeParametroSQL = "@NoteFlag1"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag1
                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag2
                    NomeParametroSQL = "@NoteFlag2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag2
                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Flag3
                    NomeParametroSQL = "@NoteFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NoteFlag3
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Priorità
                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto
                    Try
                        ' As in the other variant, an exception here sets NumeroErrore to 1001 and
                        ' skips reading every output parameter.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' A positive code is success. Zero and negative codes are failures and are
                        ' described below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Same success handling as the other variant, written as an If instead of
                        ' a Select Case. The output year and number are preferred, and the input
                        ' values serve as fallback when conversion fails.
                        If NumeroErrore > 0 Then
                            Try
                                AnnoRiferimentoInterno = CInt(Comando.Parameters("@O_AnnoRiferimento").Value)
                            Catch ex As Exception
                                AnnoRiferimentoInterno = Anno
                            End Try
                            Try
                                NumeroChiamataInterno = CLng(Comando.Parameters("@O_NumeroChiamata").Value)
                            Catch ex As Exception
                                NumeroChiamataInterno = Chiamata
                            End Try
                            StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."
                        Else
                            ' The code is cast to CodiciErrore30 and passed with the procedure
                            ' name. CType from Integer to an enum does not check that the value is
                            ' a defined member, so an unlisted code, including 0, still reaches
                            ' StringaDescrizioneErrore30 unchanged.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If
            ' Closes the connection on every path that follows a successful Open, whether the
            ' procedure succeeded or failed.
            Connessione.Close()
        Else
            ' Open failed. StringaErrore already carries the exception message and NumeroErrore
            ' stays 0.
            ErroreFunzione = True
        End If
    End Sub

End Class

' Creates a support ticket, and adds a work note to an existing ticket, by calling stored
' procedures on SQL Server; the procedure names come from the schema map kept by this partial
' class. Both methods follow the same path: they reset the shared error fields, open a connection,
' and check in Sysobjects that the procedure exists in this database. They then bind every
' argument as a typed parameter, execute, and turn the @Ritorno and @StringaErrore outputs into
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Callers read those
' instance fields after the call, so one instance should not run two of these calls at once.
' Ticket creation runs asynchronously under a polling timeout and also returns the new ticket's
' year and number; the work-note method runs synchronously.
Imports System.Data.SqlClient
Imports System.Xml.Linq

Partial Public Class SP35

    ''' <summary>
    ''' Results are not returned but left in instance fields: ErroreFunzione_internal is the failure
    ''' flag, NumeroErrore_internal the code and StringaErrore_internal the user text. On success
    ''' AnnoRiferimento_internal and NumeroChiamata_internal hold the new ticket's year and number.
    ''' XMLCondivisioni and XMLDocumenti must not be Nothing, because ToString is called on them
    ''' later with no catch around it.
    ''' </summary>
    Friend Sub SPCreateATicketOnEnterpriseServicesSharedToThePublic350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As System.Guid, ByVal SIDPostazioneContatto As System.Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFlag1 As System.Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As System.Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As System.Guid, ByVal NoteFlag3 As String, ByVal XMLCondivisioni As XElement, ByVal XMLDocumenti As XElement)
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim SwErrore As Boolean
        Dim RisultatoAsincrono As System.IAsyncResult
        ' This helper is built with the connection timeout and is used only after the command is
        ' sent, to wait for completion or to cancel the command when the time limit runs out.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        'Setta il nome del comando
        Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnEnterpriseServicesSharedToThePublic).NomeOggetto
        'Set di partenza dell'errore 
        Me.ErroreFunzione_internal = False
        ' The fields are reset on every call because they are shared with earlier calls on this
        ' instance; without this, a stale code or flag from a previous call could leak into this
        ' result.
        Me.NumeroErrore_internal = 0
        'Istanzia la connessione
        Connessione = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        'Open della Connessione
        Try
            ' An open failure is recorded only in the local SwErrore plus the exception text; the
            ' matching Else branch at the end then sets the failure flag, and
            ' NumeroErrore_internal stays 0.
            Connessione.Open()
        Catch ex As Exception
            ' SwErrore is a local Boolean, so it starts False on every call and only this catch
            ' can set it.
            SwErrore = True
            Me.StringaErrore_internal = ex.Message
        End Try
        If Not SwErrore Then
            ' Try/Finally, with no Catch, ensures the connection is closed on every path after a
            ' successful open, including the timeout branch and any exception that escapes the
            ' inner catches.
            Try
            'Controlla se la procedura esiste
            Me.StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so the query yields a row
            ' only when the procedure is present in the connected database.
            Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            'Prepara la stringa SQL
            Comando = New SqlCommand(Me.StringaSQL_internal, Connessione)
            ' The bracketed name is passed as a parameter rather than spliced into the SQL text;
            ' for example, a command name X becomes "[dbo].[X]", so only the dbo schema is
            ' checked.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & Me.NomeComando_internal & "]"
            'Esegue il comando SQL creando un datareader 
            Try
                ' The reader is kept in the shared TabellaSQL_internal field, and it must be
                ' closed before the next command runs, because by default a SqlConnection cannot
                ' run a second command while a reader is still open on it.
                Me.TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try
            If Not Me.ErroreFunzione_internal Then
                'Lo mette in "tabella"
                With Me.TabellaSQL_internal
                    ' Only the presence of a row matters, not its contents. A missing procedure
                    ' fails with a resource message and code 0, and nothing is executed.
                    If .HasRows Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    'Chiude la connessione del datareader
                    .Close()
                End With
            End If
            If Not Me.ErroreFunzione_internal Then
                'Definisce il comando
                Try
                    ' The command text is just the procedure name; with CommandType set to
                    ' StoredProcedure, SqlClient binds the parameters below by name to the
                    ' procedure's parameters.
                    Comando = New SqlCommand(Me.NomeComando_internal, Connessione)
                    'Definisce che tipo di comando e'
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try
                If Not Me.ErroreFunzione_internal Then
                    ' @Ritorno carries the procedure's status code, and it is read back only after
                    ' EndExecuteNonQuery has completed the call.
                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = 0
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' An output parameter of a variable-length type needs an explicit Size; 4000
                    ' is the largest NVarChar size short of MAX, and it caps the message text the
                    ' procedure can return.
                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' Each parameter follows the same pattern: its name and type go into shared
                    ' fields, Add returns the parameter, and the value is then assigned by looking
                    ' the parameter up again by that name.
                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione
                    Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata
                    ' @O_AnnoRiferimento and @O_NumeroChiamata get no input value; the procedure
                    ' fills them, and they are read only when the status is positive.
                    Me.NomeParametroSQL_internal = "@O_AnnoRiferimento"
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    Me.NomeParametroSQL_internal = "@O_NumeroChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    Me.NomeParametroSQL_internal = "@TipoOggetto"
                    Me.TipoParametroSQL_internal = SqlDbType.TinyInt
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The enum is cast to Byte to fit TinyInt. A value outside 0 to 255 would make
                    ' CByte throw, and no Catch surrounds this line, so the exception leaves the
                    ' method after Finally closes the connection.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = CByte(TipoOggetto)
                    Me.NomeParametroSQL_internal = "@SIDOggetto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDOggetto
                    Me.NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDPostazioneContatto
                    Me.NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' String parameters are added without a size, so SqlClient infers the length
                    ' from each value at execution time.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NomeContattoAlternativo
                    Me.NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                    ' Phone and e-mail are sent as non-Unicode VarChar, unlike the name, address
                    ' and note fields, which are NVarChar.
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = TelefonoContattoAlternativo
                    Me.NomeParametroSQL_internal = "@EMailContattoAlternativo"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = EMailContattoAlternativo
                    Me.NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo
                    Me.NomeParametroSQL_internal = "@NoteContattoAlternativo"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NoteContattoAlternativo
                    ' The three problem-type identifiers are sent unchanged; the procedure decides
                    ' how it treats them.
                    Me.NomeParametroSQL_internal = "@SIDTipoProblema1"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoProblema1
                    Me.NomeParametroSQL_internal = "@SIDTipoProblema2"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoProblema2
                    Me.NomeParametroSQL_internal = "@SIDTipoProblema3"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoProblema3
                    Me.NomeParametroSQL_internal = "@TitoloProblema"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = TitoloProblema
                    Me.NomeParametroSQL_internal = "@NoteProblema"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NoteProblema
                    Me.NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    Me.NomeParametroSQL_internal = "@SIDContratto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDContratto
                    Me.NomeParametroSQL_internal = "@SIDCopertura"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDCopertura
                    Me.NomeParametroSQL_internal = "@SIDPriorità"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDPriorità
                    Me.NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    Me.NomeParametroSQL_internal = "@DataScadenzaAttività"
                    ' SQL DateTime only accepts dates from the year 1753 on, so an earlier Date,
                    ' such as the default value, makes execution fail, and the catches below
                    ' report that failure as code 1001.
                    Me.TipoParametroSQL_internal = SqlDbType.DateTime
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = DataScadenzaAttività
                    Me.NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    Me.NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    Me.NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    Me.NomeParametroSQL_internal = "@SIDFlag1"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDFlag1
                    Me.NomeParametroSQL_internal = "@NoteFlag1"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NoteFlag1
                    Me.NomeParametroSQL_internal = "@SIDFlag2"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDFlag2
                    Me.NomeParametroSQL_internal = "@NoteFlag2"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NoteFlag2
                    Me.NomeParametroSQL_internal = "@SIDFlag3"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDFlag3
                    Me.NomeParametroSQL_internal = "@NoteFlag3"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NoteFlag3
                    Me.NomeParametroSQL_internal = "@XMLCondivisioni"
                    Me.TipoParametroSQL_internal = SqlDbType.Xml
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' XElement.ToString serializes the element tree into the text form that the
                    ' Xml parameter accepts; the documents element below is handled the same way.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = XMLCondivisioni.ToString
                    Me.NomeParametroSQL_internal = "@XMLDocumenti"
                    Me.TipoParametroSQL_internal = SqlDbType.Xml
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = XMLDocumenti.ToString
                    'Invia la richiesta asincrona
                    Try
                        ' BeginExecuteNonQuery returns at once with a handle for polling. On .NET
                        ' Framework, System.Data.SqlClient allows it only on an
                        ' asynchronous-enabled connection, which is why this method builds its
                        ' connection with StringaConnessioneAsincrona while the work-note method
                        ' does not.
                        RisultatoAsincrono = Comando.BeginExecuteNonQuery
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        ' Code 1001 marks a failure raised by the driver, as opposed to a status
                        ' returned by the procedure; the same code is used if EndExecuteNonQuery
                        ' throws.
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try
                    If Not Me.ErroreFunzione_internal Then
                        'Attende i secondi per il ritardo sulla Query
                        If SP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, Me.AsyncQueryTimeOut_internal, Me.SleepThreadTimeOut_internal) Then
                            'Se la query è andata, processo il risultato
                            Try
                                ' EndExecuteNonQuery must be called to finish the call and raise
                                ' any SQL error; output parameter values are only available after
                                ' it returns.
                                Comando.EndExecuteNonQuery(RisultatoAsincrono)
                            Catch ex As Exception
                                Me.ErroreFunzione_internal = True
                                Me.NumeroErrore_internal = 1001
                                Me.StringaErrore_internal = ex.Message
                            End Try
                            If Not Me.ErroreFunzione_internal Then
                                Try
                                    ' Value is an Object converted implicitly to Integer. A DBNull
                                    ' or other non-numeric value throws, and that case is recorded
                                    ' as -1 with the exception text.
                                    Me.NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    Me.NumeroErrore_internal = -1
                                    Me.StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    ' If the output string is DBNull, the conversion throws and
                                    ' the text is cleared. This read always runs, so it can
                                    ' overwrite the exception text set just above.
                                    Me.StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    Me.StringaErrore_internal = ""
                                End Try
                                ' Only a positive status counts as success; 0 and negative codes
                                ' are failures. For example, a return of 20 still counts as
                                ' success.
                                If Me.NumeroErrore_internal > 0 Then
                                    Me.ErroreFunzione_internal = False
                                Else
                                    Me.ErroreFunzione_internal = True
                                End If
                                ' The ticket's year and number are read only on success. If either
                                ' output cannot be converted, the field falls back to the value
                                ' already exposed by the matching property.
                                If Me.NumeroErrore_internal > 0 Then
                                    Try
                                        Me.AnnoRiferimento_internal = Comando.Parameters("@O_AnnoRiferimento").Value
                                    Catch ex As Exception
                                        Me.AnnoRiferimento_internal = Me.AnnoRiferimento
                                    End Try
                                    Try
                                        Me.NumeroChiamata_internal = Comando.Parameters("@O_NumeroChiamata").Value
                                    Catch ex As Exception
                                        Me.NumeroChiamata_internal = Me.NumeroChiamata
                                    End Try
                                    ' The message joins the call-type code, the number and the
                                    ' year with hyphens; for example, code C, number 15 and year Y
                                    ' give "C-15-Y". Status 20 means the ticket was created but at
                                    ' least one e-mail failed, so the same text gets that warning
                                    ' appended. The call-type code comes from a separate helper
                                    ' call made after the ticket exists.
                                    If Me.NumeroErrore_internal <> 20 Then
                                        Me.StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & _
                                                                    FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & Me.NumeroChiamata_internal & "-" & Me.AnnoRiferimento_internal & "."
                                    Else
                                        Me.StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & _
                                                                    FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & Me.NumeroChiamata_internal & "-" & Me.AnnoRiferimento_internal & " " & _
                                                                    My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                                    End If
                                ElseIf Not Me.NumeroErrore_internal = -1 And _
                                       Not Me.NumeroErrore_internal = -2 Then
                                    ' For failure codes other than -1 and -2, the procedure's own
                                    ' text is replaced with a description looked up by procedure
                                    ' name and code, so a status of 0 also gets a description. For
                                    ' -1 and -2 the text read from the outputs, or the exception
                                    ' text, is kept.
                                    Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(Me.NomeComando_internal, Me.NumeroErrore_internal)
                                End If
                            End If
                        Else
                            'altrimenti esce con il messaggio dell'utente che spiega che si sono superati i tempi limite prefissati.
                            SP.AnnullaQueryAsincrona(Comando, RisultatoAsincrono)
                            ' The cancel runs first, and the failure is then reported as -1002
                            ' with a fixed timeout message; EndExecuteNonQuery is not called on
                            ' this path, so no output parameter is read.
                            Me.ErroreFunzione_internal = True
                            Me.NumeroErrore_internal = -1002
                            Me.StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            'Chiude la connessione
            Finally
                ' The connection is closed here whether the call succeeded, failed or timed out.
                Connessione.Close()
            End Try
        Else
            ' The connection never opened: StringaErrore_internal already holds the exception
            ' message and NumeroErrore_internal stays 0.
            Me.ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' This is the synchronous counterpart, with the same existence check and status handling. It
    ''' appends a work note to the ticket named by organization, call type, year and number, and
    ''' returns no ticket data. It blocks the thread until the procedure ends, bounded only by the
    ''' command's default timeout.
    ''' </summary>
    Friend Sub SPAddAWorkinfoToATicketAssignedToMyGroups350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Integer, ByVal TestoWorkInfo As String, ByVal SwPublic As Boolean)
        'Setta il nome del comando
        Me.NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPAddAWorkinfoToATicketAssignedToMyGroups).NomeOggetto
        'Set di partenza dell'errore 
        Me.ErroreFunzione_internal = False
        ' As in the creation method, the shared result fields are reset before any work so that a
        ' previous call's outcome cannot carry over.
        Me.NumeroErrore_internal = 0
        'Istanzia la connessione
        Dim Connessione As New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As System.Data.SqlClient.SqlCommand

        'Open della Connessione
        Dim SwErrore As Boolean
        Try
            ' The connection is opened outside any Try/Finally, so the close near the end of the
            ' method is reached only by normal flow through this branch.
            Connessione.Open()
        Catch ex As Exception
            ' As above, an open failure leaves only SwErrore and the exception message set, and
            ' the Else branch at the end marks the failure.
            SwErrore = True
            Me.StringaErrore_internal = ex.Message
        End Try
        If SwErrore = False Then
            'Controlla se la procedura esiste
            Me.StringaSQL_internal = "Select * from Sysobjects"
            Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            'Prepara la stringa SQL
            Comando = New SqlCommand(Me.StringaSQL_internal, Connessione)
            ' The same bracketed dbo name check as in the creation method, passed as a parameter.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & Me.NomeComando_internal & "]"
            'Esegue il comando SQL creando un datareader 
            Try
                ' The reader again lands in the shared TabellaSQL_internal field and is closed
                ' before the procedure command is built on the same connection.
                Me.TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = ex.Message
            End Try
            If Not Me.ErroreFunzione_internal Then
                'Lo mette in "tabella"
                With Me.TabellaSQL_internal
                    ' A row means the procedure exists; with no row, the method stops with the
                    ' version message and code 0, without executing anything.
                    If .HasRows Then
                        Me.StringaErrore_internal = ""
                        Me.ErroreFunzione_internal = False
                    Else
                        Me.ErroreFunzione_internal = True
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    'Chiude la connessione del datareader
                    .Close()
                End With
            End If
            If Not Me.ErroreFunzione_internal Then
                'Definisce il comando
                Try
                    ' The name-only command text plus CommandType StoredProcedure lets SqlClient
                    ' bind the parameters by name.
                    Comando = New SqlCommand(Me.NomeComando_internal, Connessione)
                    'Definisce che tipo di comando e'
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = ex.Message
                End Try
                If Not Me.ErroreFunzione_internal Then
                    ' @Ritorno and @StringaErrore are declared exactly as in the creation method,
                    ' including the 4000-character size needed for the output string.
                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = 0
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output
                    Me.NomeParametroSQL_internal = "@StringaErrore"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Size = 4000
                    Me.ParametroSQL_internal.Value = ""
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output
                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione
                    Me.NomeParametroSQL_internal = "@SIDTipoChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata
                    ' Year and number are inputs here, and together with organization and call
                    ' type they tell the procedure which ticket to update; the creation method, by
                    ' contrast, receives year and number as outputs.
                    Me.NomeParametroSQL_internal = "@AnnoRiferimento"
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = AnnoRiferimento
                    Me.NomeParametroSQL_internal = "@NumeroChiamata"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NumeroChiamata
                    Me.NomeParametroSQL_internal = "@TestoWorkInfo"
                    ' The note text is sent as non-Unicode VarChar, with its length inferred from
                    ' the value.
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = TestoWorkInfo
                    Me.NomeParametroSQL_internal = "@SwPublic"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' SwPublic is passed as a Bit; the procedure alone decides what a public note
                    ' means.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' The call runs synchronously, so output parameters can be read right
                        ' after it returns; any exception is mapped to code 1001, as in the
                        ' asynchronous path.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        Me.ErroreFunzione_internal = True
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ex.Message
                    End Try
                    If Not Me.ErroreFunzione_internal Then
                        Try
                            ' An unreadable status, such as DBNull, is recorded as -1 together
                            ' with the exception text.
                            Me.NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            Me.NumeroErrore_internal = -1
                            Me.StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' If the message output is DBNull, the conversion throws and the text
                            ' is cleared; this read can overwrite the exception text set just
                            ' above.
                            Me.StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            Me.StringaErrore_internal = ""
                        End Try
                        ' The same rule as ticket creation applies: a positive status means
                        ' success, and 0 or a negative status means failure.
                        If Me.NumeroErrore_internal > 0 Then
                            Me.ErroreFunzione_internal = False
                        Else
                            Me.ErroreFunzione_internal = True
                        End If
                        ' Unlike the creation method, this lookup also runs on success, so any
                        ' status other than -1 and -2, positive ones included, replaces the
                        ' procedure's text with the description looked up by procedure name and
                        ' code.
                        If Not Me.NumeroErrore_internal = -1 And _
                           Not Me.NumeroErrore_internal = -2 Then
                            Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(Me.NomeComando_internal, Me.NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            'Chiude la connessione
            Connessione.Close()
        Else
            ' The connection never opened, and the error text already holds the exception message.
            Me.ErroreFunzione_internal = True
        End If
    End Sub

End Class

''' <summary>
''' The change routine the SPChiamata[Mia]Modifica... procedures share. It works inside the caller's
''' transaction and leaves commit or rollback to the caller, which reads Ritorno: 2 when the ticket
''' was written (20 when a notice could not be queued), -1 when a step failed (StringaErrore holds
''' "[Tran_SubChiamataModifica - step] - message", also sent through the pipe), -5 for an unknown
''' organization, -86 for a ticket not found, -94 when change logging is on and this server is not
''' the TicketServerModifica.
''' </summary>
Friend Module AAA_Sub_Visual_Basic_con_transazione

    ''' <summary>
    ''' Routine name that opens every StringaErrore this module builds, followed by the four-digit
    ''' step number.
    ''' </summary>
    Private Const NOME_ROUTINE As String = "Tran_SubChiamataModifica"

    ''' <summary>
    ''' Writes the given values over the ticket's editable fields (object, contact, problem, support,
    ''' contract, dates, groups and, with SwAggiornaFlag, the three flags). Each field that changes
    ''' is logged under a new modification number when the organization logs ticket changes; the
    ''' work note, when given, is added; the change notices are queued through OggettoMail.
    ''' </summary>
    Public Sub Tran_SubChiamataModifica(ByRef Connessione As System.Data.SqlClient.SqlConnection, ByRef Transazione As System.Data.SqlClient.SqlTransaction, _
                                        ByRef Ritorno As System.Data.SqlTypes.SqlInt32, ByRef StringaErrore As System.Data.SqlTypes.SqlString, _
                                        ByVal SwAggiornaFlag As Boolean, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, _
                                        ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16, ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32, _
                                        ByVal TipoOggetto As System.Data.SqlTypes.SqlByte, ByVal SIDOggetto As System.Data.SqlTypes.SqlGuid, ByVal SIDPostazioneContatto As System.Data.SqlTypes.SqlGuid, _
                                        ByVal NomeContattoAlternativo As System.Data.SqlTypes.SqlString, ByVal TelefonoContattoAlternativo As System.Data.SqlTypes.SqlString, _
                                        ByVal EMailContattoAlternativo As System.Data.SqlTypes.SqlString, ByVal IndirizzoContattoAlternativo As System.Data.SqlTypes.SqlString, _
                                        ByVal NoteContattoAlternativo As System.Data.SqlTypes.SqlString, _
                                        ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, _
                                        ByVal TitoloProblema As System.Data.SqlTypes.SqlString, ByVal NoteProblema As System.Data.SqlTypes.SqlString, _
                                        ByVal SIDFornitoreSupporto As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, _
                                        ByVal SIDCopertura As System.Data.SqlTypes.SqlGuid, ByVal SIDPriorità As System.Data.SqlTypes.SqlGuid, _
                                        ByVal CodiceChiamataEsterna As System.Data.SqlTypes.SqlString, ByVal DataScadenzaAttività As System.Data.SqlTypes.SqlDateTime, _
                                        ByVal PercentualeCompletamento As System.Data.SqlTypes.SqlByte, _
                                        ByVal SIDTipoGruppoSupporto1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto2 As System.Data.SqlTypes.SqlGuid, ByVal SIDGruppoSupporto As System.Data.SqlTypes.SqlGuid, _
                                        ByVal SIDFlag1 As System.Data.SqlTypes.SqlGuid, ByVal NoteFlag1 As System.Data.SqlTypes.SqlString, _
                                        ByVal SIDFlag2 As System.Data.SqlTypes.SqlGuid, ByVal NoteFlag2 As System.Data.SqlTypes.SqlString, _
                                        ByVal SIDFlag3 As System.Data.SqlTypes.SqlGuid, ByVal NoteFlag3 As System.Data.SqlTypes.SqlString, _
                                        ByVal TestoWorkinfo As System.Data.SqlTypes.SqlString, ByVal SwPublic As System.Data.SqlTypes.SqlBoolean)
        ' Step number of the current stage, set before each group of statements, so the error text
        ' shows where an exception arose.
        Dim Passo As Short = 0
        ' Key clause appended to both the ticket read and the update; the four parameter names it
        ' uses are the ones NuovoComando adds when given the key values.
        Dim Chiave As String = " where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoChiamata = @SIDTipoChiamata and AnnoRiferimento = @AnnoRiferimento and NumeroChiamata = @NumeroChiamata"
        Dim Riga As Object()
        ' Taken once, so the ticket's DataModifica, the change-log header and any work note carry
        ' the same timestamp.
        Dim DataModifica As Date = Now
        Try
            ' Caller: server name, domain SID and login.
            Passo = 1
            ' original_login() gives the login that opened the session, so the operator is
            ' recorded the same way even when the code runs under another security context.
            Riga = LeggiRiga(Connessione, Transazione, "select @@servername, suser_sid(original_login()), original_login()", Nothing)
            Dim NomeServer As String = CStr(Riga(0)).Trim.ToUpper
            ' When suser_sid does not return a binary SID, a fixed binary value from
            ' StringToBinary is stored as the operator instead.
            Dim SIDOperatore As Byte() = If(TypeOf Riga(1) Is Byte(), CType(Riga(1), Byte()), StringToBinary("0x010100000000000512000000"))
            Dim LoginOperatore As String = CStr(Riga(2))

            Passo = 2
            Riga = LeggiRiga(Connessione, Transazione, "select AttivaLogChiamate, TicketServerModifica from Organizzazioni where SIDOrganizzazione = @SIDOrganizzazione", SIDOrganizzazione)
            If Riga Is Nothing Then
                Ritorno = -5
                Return
            End If
            Dim SwLog As Boolean = CBool(Riga(0))
            If SwLog AndAlso CStr(Riga(1)).Trim.ToUpper <> NomeServer Then
                Ritorno = -94
                Return
            End If

            ' The ticket as it stands: these are the previous values of the change.
            Passo = 3
            Riga = LeggiRiga(Connessione, Transazione, "select TipoOggetto, SIDOggetto, SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo," & _
                             " EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3," & _
                             " TitoloProblema, NoteProblema, SIDFornitoreSupporto, SIDContratto, SIDCopertura, SIDPriorità, CodiceChiamataEsterna, DataScadenzaAttività," & _
                             " PercentualeCompletamento, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2," & _
                             " SIDFlag3, NoteFlag3, DataAssegnazioneCorrente, suser_sname(SIDOperatoreAssegnazione), suser_sname(SIDOperatoreAssegnato)," & _
                             " suser_sname(SIDOperatoreModifica), DataModifica, UltimoProgressivoModifica," & _
                             " dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)" & _
                             " from StoricoChiamate" & Chiave, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
            If Riga Is Nothing Then
                Ritorno = -86
                Return
            End If
            ' Without SwAggiornaFlag the incoming flag arguments are replaced by the stored ones.
            ' They then compare equal below, so the flags are neither written nor logged.
            If Not SwAggiornaFlag Then
                SIDFlag1 = Guida(Riga(23)) : NoteFlag1 = Testo(Riga(24))
                SIDFlag2 = Guida(Riga(25)) : NoteFlag2 = Testo(Riga(26))
                SIDFlag3 = Guida(Riga(27)) : NoteFlag3 = Testo(Riga(28))
            End If

            ' Column, log code (0: not logged), new value and position of the stored value.
            Dim Campi As Object(,) = { _
                {"TipoOggetto", 0, TipoOggetto, 0}, {"SIDOggetto", CodiceCampoModificatoInChiamata.CampoSIDOggetto, SIDOggetto, 1}, _
                {"SIDPostazioneContatto", CodiceCampoModificatoInChiamata.CampoSIDPostazioneContatto, SIDPostazioneContatto, 2}, _
                {"NomeContattoAlternativo", CodiceCampoModificatoInChiamata.CampoContattoAlternativoNome, NomeContattoAlternativo, 3}, _
                {"TelefonoContattoAlternativo", CodiceCampoModificatoInChiamata.CampoContattoAlternativoTelefono, TelefonoContattoAlternativo, 4}, _
                {"EMailContattoAlternativo", CodiceCampoModificatoInChiamata.CampoContattoAlternativoEmail, EMailContattoAlternativo, 5}, _
                {"IndirizzoContattoAlternativo", CodiceCampoModificatoInChiamata.CampoContattoAlternativoIndirizzo, IndirizzoContattoAlternativo, 6}, _
                {"NoteContattoAlternativo", CodiceCampoModificatoInChiamata.CampoContattoAlternativoNote, NoteContattoAlternativo, 7}, _
                {"SIDTipoProblema1", CodiceCampoModificatoInChiamata.CampoSIDTipoProblema1, SIDTipoProblema1, 8}, _
                {"SIDTipoProblema2", CodiceCampoModificatoInChiamata.CampoSIDTipoProblema2, SIDTipoProblema2, 9}, _
                {"SIDTipoProblema3", CodiceCampoModificatoInChiamata.CampoSIDTipoProblema3, SIDTipoProblema3, 10}, _
                {"TitoloProblema", CodiceCampoModificatoInChiamata.CampoTitoloProblema, TitoloProblema, 11}, _
                {"NoteProblema", CodiceCampoModificatoInChiamata.CampoNoteProblema, NoteProblema, 12}, _
                {"SIDFornitoreSupporto", CodiceCampoModificatoInChiamata.CampoSIDFornitoreSupporto, SIDFornitoreSupporto, 13}, _
                {"SIDContratto", CodiceCampoModificatoInChiamata.CampoSIDContratto, SIDContratto, 14}, _
                {"SIDCopertura", CodiceCampoModificatoInChiamata.CampoSIDCopertura, SIDCopertura, 15}, _
                {"SIDPriorità", CodiceCampoModificatoInChiamata.CampoSIDPriorità, SIDPriorità, 16}, _
                {"CodiceChiamataEsterna", CodiceCampoModificatoInChiamata.CampoCodiceChiamataEsterna, CodiceChiamataEsterna, 17}, _
                {"DataScadenzaAttività", CodiceCampoModificatoInChiamata.CampoDataScadenzaAttività, DataScadenzaAttività, 18}, _
                {"PercentualeCompletamento", CodiceCampoModificatoInChiamata.CampoPercentualeCompletamento, PercentualeCompletamento, 19}, _
                {"SIDTipoGruppoSupporto1", CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto1, SIDTipoGruppoSupporto1, 20}, _
                {"SIDTipoGruppoSupporto2", CodiceCampoModificatoInChiamata.CampoSIDTipoGruppoSupporto2, SIDTipoGruppoSupporto2, 21}, _
                {"SIDGruppoSupporto", CodiceCampoModificatoInChiamata.CampoSIDGruppoSupporto, SIDGruppoSupporto, 22}, _
                {"SIDFlag1", CodiceCampoModificatoInChiamata.CampoSIDFlag1, SIDFlag1, 23}, {"NoteFlag1", CodiceCampoModificatoInChiamata.CampoNoteFlag1, NoteFlag1, 24}, _
                {"SIDFlag2", CodiceCampoModificatoInChiamata.CampoSIDFlag2, SIDFlag2, 25}, {"NoteFlag2", CodiceCampoModificatoInChiamata.CampoNoteFlag2, NoteFlag2, 26}, _
                {"SIDFlag3", CodiceCampoModificatoInChiamata.CampoSIDFlag3, SIDFlag3, 27}, {"NoteFlag3", CodiceCampoModificatoInChiamata.CampoNoteFlag3, NoteFlag3, 28}}

            ' Modificati holds row indexes of Campi whose new value differs from the stored one.
            ' The same index names the update parameter and selects the log code and old value.
            Dim Modificati As New List(Of Integer)
            For i As Integer = 0 To Campi.GetLength(0) - 1
                ' Both sides go through TestoValore, so NULL and empty text are equal and padding
                ' is ignored. For example, " Printer " against a stored "Printer" is not a change.
                If TestoValore(Campi(i, 2)) <> TestoValore(Riga(CInt(Campi(i, 3)))) Then Modificati.Add(i)
            Next
            ' A NULL counter counts as 0. With logging on and at least one change, 4 becomes 5;
            ' otherwise the stored number is written back unchanged.
            Dim Progressivo As Integer = CInt(If(IsDBNull(Riga(34)), 0, Riga(34)))
            If SwLog AndAlso Modificati.Count > 0 Then Progressivo += 1

            Passo = 4
            ' Created with empty text and only the key parameters; the text is set after the SET
            ' list and its parameters have been built from Modificati.
            Dim Comando As System.Data.SqlClient.SqlCommand = NuovoComando(Connessione, Transazione, "", SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
            Dim Assegnazioni As String = ""
            For Each i As Integer In Modificati
                ' With rows 1 and 11 changed this builds "SIDOggetto = @V1, TitoloProblema = @V11,
                ' ". The trailing comma is followed by the fixed assignments, so an empty list
                ' still gives valid SQL.
                Assegnazioni &= CStr(Campi(i, 0)) & " = @V" & i.ToString & ", "
                Comando.Parameters.AddWithValue("@V" & i.ToString, Campi(i, 2))
            Next
            Comando.CommandText = "update StoricoChiamate set " & Assegnazioni & "SIDOperatoreModifica = @SIDOperatore, DataModifica = @DataModifica, UltimoProgressivoModifica = @Progressivo" & Chiave
            Comando.Parameters.AddWithValue("@SIDOperatore", SIDOperatore)
            Comando.Parameters.AddWithValue("@DataModifica", DataModifica)
            Comando.Parameters.AddWithValue("@Progressivo", Progressivo)
            ' Runs even when nothing changed, so every call stamps the operator and date on the
            ' ticket.
            Comando.ExecuteNonQuery()

            If SwLog AndAlso Modificati.Count > 0 Then
                Passo = 5
                ' Header row of the change, keyed by the new Progressivo and sharing DataModifica
                ' and the operator with the update.
                Comando = NuovoComando(Connessione, Transazione, "insert into StoricoChiamateLogModifiche (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica, DataModifica, SIDOperatoreModifica)" & _
                                       " values (@SIDOrganizzazione, @SIDTipoChiamata, @AnnoRiferimento, @NumeroChiamata, @Progressivo, @DataModifica, @SIDOperatore)", SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                Comando.Parameters.AddWithValue("@Progressivo", Progressivo)
                Comando.Parameters.AddWithValue("@DataModifica", DataModifica)
                Comando.Parameters.AddWithValue("@SIDOperatore", SIDOperatore)
                Comando.ExecuteNonQuery()
                Passo = 6
                For Each i As Integer In Modificati
                    ' Rows with log code 0 (TipoOggetto) are written and still count toward the
                    ' header and the counter, but get no detail row.
                    If CInt(Campi(i, 1)) = 0 Then Continue For
                    Dim Codice As CodiceCampoModificatoInChiamata = CType(CInt(Campi(i, 1)), CodiceCampoModificatoInChiamata)
                    Dim Vecchio As Object = Riga(CInt(Campi(i, 3)))
                    Dim StringaSQL As String
                    ' The activity due date is logged through the date builder. A NULL on either
                    ' side becomes DATA_DUMMY, since that builder takes Date values.
                    If Codice = CodiceCampoModificatoInChiamata.CampoDataScadenzaAttività Then
                        StringaSQL = StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento.Value, NumeroChiamata.Value, Progressivo, Codice, _
                                                                 If(IsDBNull(Vecchio), DATA_DUMMY, CDate(Vecchio)), If(DataScadenzaAttività.IsNull, DATA_DUMMY, DataScadenzaAttività.Value))
                    Else
                        ' Every other field is logged as text in the TestoValore form, the same
                        ' form used to detect the change.
                        StringaSQL = StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento.Value, NumeroChiamata.Value, Progressivo, Codice, _
                                                                  TestoValore(Vecchio), TestoValore(Campi(i, 2)))
                    End If
                    ' The builders return complete SQL, so this command needs no key parameters.
                    NuovoComando(Connessione, Transazione, StringaSQL).ExecuteNonQuery()
                Next
            End If

            ' A NULL or blank note adds no work-log row and does not affect Ritorno.
            If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.Value.Trim <> "" Then
                Passo = 7
                Comando = NuovoComando(Connessione, Transazione, "insert into StoricoChiamateWorkLog (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, DataCreazione, SIDUnico, TestoWorkInfo, SwPublic, SIDOperatoreCreazione)" & _
                                       " values (@SIDOrganizzazione, @SIDTipoChiamata, @AnnoRiferimento, @NumeroChiamata, @DataModifica, @SIDUnico, @TestoWorkInfo, @SwPublic, @SIDOperatore)", SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                Comando.Parameters.AddWithValue("@DataModifica", DataModifica)
                ' Each note gets a fresh identifier; the other values match the change just
                ' written.
                Comando.Parameters.AddWithValue("@SIDUnico", Guid.NewGuid)
                Comando.Parameters.AddWithValue("@TestoWorkInfo", TestoWorkinfo)
                Comando.Parameters.AddWithValue("@SwPublic", SwPublic)
                Comando.Parameters.AddWithValue("@SIDOperatore", SIDOperatore)
                Comando.ExecuteNonQuery()
            End If

            ' The notices compare the ticket as now written with the values it had before.
            Passo = 8
            ' Built on the same connection and transaction, so its reads see the uncommitted
            ' update.
            Dim Mail As New OggettoMail(Connessione, Transazione, SIDOrganizzazione)
            ' Every value after the ticket key comes from Riga, read before the update. That
            ' includes the status from FNTicketStatus (Riga(35)), and the stored percentage
            ' (Riga(19)) is turned into SqlByte. The function's Boolean result picks between the
            ' two success codes.
            If Mail.InviaMessaggi_TicketModifica(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, CType(CByte(Riga(35)), StatusChiamata), _
                    CType(CByte(Riga(0)), TipoOggettoChiamata), Guida(Riga(1)), Guida(Riga(2)), Testo(Riga(3)), Testo(Riga(4)), Testo(Riga(5)), Testo(Riga(6)), Testo(Riga(7)), _
                    Guida(Riga(8)), Guida(Riga(9)), Guida(Riga(10)), Testo(Riga(11)), Testo(Riga(12)), Guida(Riga(13)), Guida(Riga(14)), Guida(Riga(16)), Guida(Riga(15)), _
                    Testo(Riga(17)), Data(Riga(18)), If(IsDBNull(Riga(19)), System.Data.SqlTypes.SqlByte.Null, New System.Data.SqlTypes.SqlByte(CByte(Riga(19)))), _
                    Guida(Riga(20)), Guida(Riga(21)), Guida(Riga(22)), Data(Riga(29)), Testo(Riga(30)), Testo(Riga(31)), _
                    Guida(Riga(23)), Testo(Riga(24)), Guida(Riga(25)), Testo(Riga(26)), Guida(Riga(27)), Testo(Riga(28)), Testo(Riga(32)), Data(Riga(33)), _
                    LoginOperatore, DataModifica, TestoWorkinfo, SwPublic) Then
                Ritorno = CodiciErrore.CODICE_002_Oggetto_modificato_correttamente
            Else
                Ritorno = CodiciErrore.CODICE_020_Operazione_eseguita_correttamente_ma_almeno_un_invio_mail_fallito
            End If
        Catch ex As Exception
            Ritorno = -1
            ' Passo is padded to four digits: a failure at step 3 gives "[Tran_SubChiamataModifica
            ' - 0003] - " followed by the exception message.
            StringaErrore = "[" & NOME_ROUTINE & " - " & Right("0000" & Passo.ToString, 4) & "] - " & ex.Message
            ' SqlContext.Pipe is available only when running inside SQL Server's CLR. Elsewhere
            ' the message is only returned through StringaErrore.
            If Microsoft.SqlServer.Server.SqlContext.Pipe IsNot Nothing Then Microsoft.SqlServer.Server.SqlContext.Pipe.Send(StringaErrore.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A command in the transaction, with the ticket key as @SIDOrganizzazione, @SIDTipoChiamata,
    ''' @AnnoRiferimento and @NumeroChiamata when given.
    ''' </summary>
    Private Function NuovoComando(ByVal Connessione As System.Data.SqlClient.SqlConnection, ByVal Transazione As System.Data.SqlClient.SqlTransaction, ByVal StringaSQL As String, ByVal ParamArray Chiave() As Object) As System.Data.SqlClient.SqlCommand
        Dim Comando As New System.Data.SqlClient.SqlCommand(StringaSQL, Connessione)
        Comando.Transaction = Transazione
        ' Key values are bound by position to these names. A call may pass fewer than four, or
        ' none, but not more.
        Dim Nomi() As String = {"@SIDOrganizzazione", "@SIDTipoChiamata", "@AnnoRiferimento", "@NumeroChiamata"}
        For i As Integer = 0 To Chiave.Length - 1
            Comando.Parameters.AddWithValue(Nomi(i), Chiave(i))
        Next
        Return Comando
    End Function

    ''' <summary>
    ''' The first row of a query as an array of values, Nothing when there is no row.
    ''' </summary>
    Private Function LeggiRiga(ByVal Connessione As System.Data.SqlClient.SqlConnection, ByVal Transazione As System.Data.SqlClient.SqlTransaction, ByVal StringaSQL As String, ByVal ParamArray Chiave() As Object) As Object()
        If Chiave Is Nothing Then Chiave = New Object() {}
        ' Using closes the reader before returning, so the caller can run its next command on the
        ' same connection.
        Using Lettore As System.Data.SqlClient.SqlDataReader = NuovoComando(Connessione, Transazione, StringaSQL, Chiave).ExecuteReader()
            ' Only the first row is read; any further rows are ignored. Callers treat Nothing as
            ' "organization not found" or "ticket not found".
            If Not Lettore.Read() Then Return Nothing
            Dim Valori(Lettore.FieldCount - 1) As Object
            Lettore.GetValues(Valori)
            Return Valori
        End Using
    End Function

    ''' <summary>
    ''' A stored or given value as text for comparing and logging: NULL gives "", text is trimmed,
    ''' dates are written as TimeToSQLString does.
    ''' </summary>
    Friend Function TestoValore(ByVal Valore As Object) As String
        ' Covers both a missing argument and a database NULL, so an unset parameter and a NULL
        ' column both give "".
        If Valore Is Nothing OrElse IsDBNull(Valore) Then Return ""
        If TypeOf Valore Is System.Data.SqlTypes.INullable AndAlso CType(Valore, System.Data.SqlTypes.INullable).IsNull Then Return ""
        ' A SqlDateTime argument is unwrapped here so it takes the same path as a DateTime read
        ' from the table. Both sides of a date comparison are then formatted by TimeToSQLString.
        If TypeOf Valore Is System.Data.SqlTypes.SqlDateTime Then Valore = CType(Valore, System.Data.SqlTypes.SqlDateTime).Value
        If TypeOf Valore Is Date Then Return TimeToSQLString(CDate(Valore))
        ' A non-null SqlByte argument gives its plain number, matching a tinyint column read as
        ' Byte, so TipoOggetto 2 compares equal to a stored 2.
        If TypeOf Valore Is System.Data.SqlTypes.SqlByte Then Return CType(Valore, System.Data.SqlTypes.SqlByte).Value.ToString
        ' Text is trimmed, so padding alone never counts as a change. Guids and numbers use their
        ' ToString form.
        Return Valore.ToString.Trim
    End Function

    ''' <summary>
    ''' Converts a uniqueidentifier column value to SqlGuid, with database NULL becoming
    ''' SqlGuid.Null.
    ''' </summary>
    Private Function Guida(ByVal Valore As Object) As System.Data.SqlTypes.SqlGuid
        If IsDBNull(Valore) Then Return System.Data.SqlTypes.SqlGuid.Null
        Return New System.Data.SqlTypes.SqlGuid(CType(Valore, Guid))
    End Function

    ''' <summary>
    ''' Trims stored text the same way TestoValore does, so old values passed to the notices carry
    ''' no padding.
    ''' </summary>
    Private Function Testo(ByVal Valore As Object) As System.Data.SqlTypes.SqlString
        If IsDBNull(Valore) Then Return System.Data.SqlTypes.SqlString.Null
        Return New System.Data.SqlTypes.SqlString(CStr(Valore).Trim)
    End Function

    ''' <summary>
    ''' Converts a stored date to SqlDateTime, with database NULL becoming SqlDateTime.Null.
    ''' </summary>
    Private Function Data(ByVal Valore As Object) As System.Data.SqlTypes.SqlDateTime
        If IsDBNull(Valore) Then Return System.Data.SqlTypes.SqlDateTime.Null
        Return New System.Data.SqlTypes.SqlDateTime(CDate(Valore))
    End Function

End Module

' Saves a draft of an operating plan type, with its operations and follow-up jumps, from an XML
' list, running inside SQL Server on the context connection. Control passes down a nested ladder
' of guards: XML parse, transaction start, caller identity, the LX001 date check, the
' Configurazione flag, organization and home server, plan type, then the draft's object group.
' Only then is the draft row written, its old children deleted, and each XML row checked through
' AAA_Funzioni_Visual_Basic helpers that share the connection and transaction. One Errore flag
' carries failure down the ladder, and each guard's Else branch rolls back and sets Ritorno.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Creates or updates the draft named by organization, three plan-type SIDs and description,
    ''' then replaces all of its operation rows and their follow-up jump rows with the content of
    ''' ListaOperazioniXML. Every read and write runs in one transaction on the context connection,
    ''' and only a run in which every row passes all checks is committed. Ritorno is 1 when the
    ''' draft was inserted and 2 when it was updated. Otherwise it holds a negative code naming the
    ''' check that stopped the call. On a caught exception StringaErrore holds the message and
    ''' Ritorno is -1 for the steps before the operation loop.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoPianoOperativoBozzaCreaOModifica(<Out()> ByRef Ritorno As SqlInt32 _
                                                             , <Out()> ByRef StringaErrore As SqlString _
                                                             , <Out()> ByRef NumeroRigaErrata As SqlInt32 _
                                                             , <Out()> ByRef NumeroRigaGoToErrata As SqlInt32 _
                                                             , ByVal SIDOrganizzazione As SqlGuid _
                                                             , ByVal SIDTipoPianoOperativo1 As SqlGuid _
                                                             , ByVal SIDTipoPianoOperativo2 As SqlGuid _
                                                             , ByVal SIDTipoPianoOperativo3 As SqlGuid _
                                                             , ByVal DescrizioneBozzaPianoOperativo As SqlString _
                                                             , ByVal TipoOggettoGruppoOggetti As SqlByte _
                                                             , <SqlFacet(MaxSize:=-1)> ByVal NoteBozzaPianoOperativo As SqlString _
                                                             , ByVal ListaOperazioniXML As SqlXml _
                                                             )
        'Stored che gestisce l'inserimento o l'aggiornamento di una bozza
        'di un tipo di piano operativo con le relative operazioni
        'e le relative operazioni di goto

        Dim TipoProc As TipoProcedura = TipoProcedura.POSTICIPATO_SPTipoPianoOperativoBozzaCreaOModifica
        'Oggetto Command
        Dim Comando As SqlCommand = Nothing
        'Connessione attuale
        Dim Connessione As SqlConnection
        ' Read once, so the year check, DataModifica and DataCreazione all use the same instant.
        ' On insert, creation and modification therefore carry equal times.
        Dim DataOdierna As Date
        ' Filled from Organizzazioni.HomeServer, trimmed and uppercased the same way as
        ' ServerAttuale, so the two compare as plain strings. When no organization row matches, it
        ' stays empty. That case never reaches the server comparison, though, because the
        ' organization test before it already ends the call with -5.
        Dim ServerSincronizzazioni As String = ""
        'Parametri per la stored di controllo
        Dim ParametroTipoProc As SqlParameter
        ' The day, month and procedure-type parameters and the output parameter belong only to the
        ' LX001 call. Parameters.Add returns each parameter object, and these variables keep those
        ' objects so that value and direction can be set right after each one is added.
        Dim ParametroGiorno As SqlParameter
        Dim ParametroMese As SqlParameter
        ' Starts as True, and a missing configuration row also leaves it True. In both cases the
        ' call stops with -4.
        Dim InAggiornamento As Boolean = True
        ' Holds every row number seen, either as an operation or as a jump target, with a flag
        ' saying whether it was confirmed. It is scanned after all rows are written.
        Dim ListaGoTo As New List(Of OperazioneGoTo)
        ' Holds each LX001 parameter name just before it goes to Parameters.Add. It is reused for
        ' all four names, @I_P01 to @I_P03 and @O_P04, and has no other role in the procedure.
        Dim NomeParametro As String = ""
        ' The @O_P04 output parameter of LX001. Its Value is read only after ExecuteNonQuery
        ' returns without an exception. Before that the parameter has no value from the server, so
        ' reading it earlier would not give the number the year check below compares against.
        Dim ParametroRitorno As SqlParameter
        ' Holds the day of month after the multiply-and-Mod reduction applied when the date is
        ' read. These reduced values, not the calendar day and month, are what LX001 receives, so
        ' any change to the reduction must match what LX001 expects.
        Dim Giorno As Integer
        Dim Mese As Integer
        ' The integer LX001 returns in @O_P04. The next test compares it with the current year
        ' multiplied by MOLTIPLICATORE and reduced Mod DIVISORECORRETTO. Because * binds tighter
        ' than Mod in Visual Basic, the year is first multiplied and then reduced.
        Dim DataOdiernaRitorno As Integer
        ' Result of @@servername, trimmed and uppercased. If the identity query returns no row it
        ' stays empty, and then only an organization whose HomeServer is empty or blank can pass
        ' the server check, since an empty ServerAttuale matches no non-blank home server.
        Dim ServerAttuale As String = ""
        'Codice dell'utente attuale, usato per le informazioni di storicizzazione
        Dim SIDOperatoreAttuale(85) As Byte
        ' Scratch value shared by three lookups: organization, plan type and draft. Each lookup
        ' resets it to GUID_NULLO before running, so a key left over from an earlier query can
        ' never satisfy a later existence test that happens to find no row.
        Dim GUIDTrovato As Guid
        'Creo un pipe per inviare messaggi
        Dim Pipe As SqlPipe = SqlContext.Pipe
        ' Reused for every SQL text the procedure builds. Each block assigns a fresh text,
        ' starting from an opening keyword such as select, update, insert or delete, before it
        ' creates its command, so no text carries over from one step to the next.
        Dim StringaComando As String = ""
        ' Set only by the final scan of ListaGoTo. When it turns True, Errore is raised and
        ' Ritorno becomes -254. It is cleared again just before the scan, so a value from earlier
        ' in the call cannot leak into the result.
        Dim ErroreGoTo As Boolean
        ' True when the draft was inserted and False when it was updated. After the commit it
        ' selects Ritorno 1 or 2.
        Dim OrAccodamento As Boolean = False
        ' The single failure flag. Every step after the XML parse runs only while it is False, and
        ' nothing in the procedure clears it once it is set. The first failure therefore decides
        ' Ritorno and StringaErrore, and the remaining steps are skipped until the Else branch
        ' that rolls back.
        Dim Errore As Boolean = False
        ' Scratch result of the two linear searches of ListaGoTo, one for operation row numbers
        ' and one for jump targets. It is reset to False before each search, so a match from the
        ' previous search cannot be mistaken for a match in the current one.
        Dim RigaGoToTrovata As Boolean
        'Variabili per la lettura da tabella
        Dim Reader As SqlDataReader = Nothing
        ' Object group of the whole draft, converted from TipoOggettoGruppoOggetti and
        ' range-checked to 0 to 3 before the draft is looked up. It is consulted for an operation
        ' only when that operation's own TipoOggettoSelezionato is default or none, and then picks
        ' the authorization to test.
        Dim TipoOggettoBozza As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Object type of the operation being checked. It is recomputed from TipoOggettoSelezionato
        ' for each row whose number is positive, and it is the value that the Select Case on
        ' object authorizations switches on.
        Dim TipoOggettoOperazione As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Contract usage code of the current operation, converted from the byte read from XML and
        ' recomputed for each row with a positive number. Its value picks which of the contract
        ' checks below, if any, the row must pass.
        Dim ChiamataContratto As ChiamataTipoUtilizzoContratto = ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
        ' Support-group usage code of the current operation, converted from
        ' TipoUtilizzoGruppoSupporto and recomputed for each row with a positive number. Only its
        ' default and specified values lead to any check.
        Dim ChiamataGruppoSupporto As ChiamataTipoUtilizzoGruppoSupporto = ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
        'Voci della transazione
        Dim TranConfigurazione As SqlTransaction
        'Esito delle ricerche dei valori nell'XML delle operazioni
        Dim ConfermaTipoOperazione As Boolean = False
        Dim ConfermaNumeroRiga As Boolean = False
        Dim ConfermaTitoloOperazione As Boolean = False
        Dim ConfermaNoteOperazione As Boolean = False
        Dim ConfermaSIDTipoProblema1 As Boolean = False
        Dim ConfermaSIDTipoProblema2 As Boolean = False
        Dim ConfermaSIDTipoProblema3 As Boolean = False
        Dim ConfermaTipoOggettoSelezionato As Boolean = False
        Dim ConfermaSIDOggetto As Boolean = False
        Dim ConfermaTipoUtilizzoContratto As Boolean = False
        Dim ConfermaSIDContratto As Boolean = False
        Dim ConfermaSIDPriorita As Boolean = False
        Dim ConfermaSIDCopertura As Boolean = False
        Dim ConfermaTipoUtilizzoGruppoSupporto As Boolean = False
        Dim ConfermaSIDTipoGruppoSupporto1 As Boolean = False
        Dim ConfermaSIDTipoGruppoSupporto2 As Boolean = False
        Dim ConfermaSIDGruppoSupporto As Boolean = False
        'Autorizzazioni caricate per il tipo problema
        Dim AutorizzatoNessunContratto As Boolean
        Dim AutorizzatoContratto As Boolean
        Dim AutorizzatoContrattoPredefinito As Boolean
        Dim AutorizzatoGruppoSupportoPredefinito As Boolean
        Dim AutorizzatoServizioEnterprise As Boolean
        Dim AutorizzatoPostazione As Boolean
        Dim AutorizzatoOggettoHardware As Boolean
        Dim AutorizzatoArticoloHardware As Boolean
        'Nomi dei valori delle operazioni nell'XML
        Dim TipoOperazioneNormale As String = "TipoOperazione" 'Tiny int
        Dim NumeroRigaNormale As String = "NumeroRiga" 'SqlInt32
        Dim TitoloOperazioneNormale As String = "TitoloOperazione" 'SqlChar 100
        Dim NoteOperazioneNormale As String = "NoteOperazione" 'SqlString
        Dim SIDTipoProblema1Normale As String = "SIDTipoProblema1" 'SqlGuid
        Dim SIDTipoProblema2Normale As String = "SIDTipoProblema2" 'SqlGuid
        Dim SIDTipoProblema3Normale As String = "SIDTipoProblema3" 'SqlGuid
        Dim TipoOggettoSelezionatoNormale As String = "TipoOggettoSelezionato" 'Tiny int
        Dim SIDOggettoNormale As String = "SIDOggetto" 'SqlGuid
        Dim TipoUtilizzoContrattoNormale As String = "TipoUtilizzoContratto" 'TinyInt
        Dim SIDContrattoNormale As String = "SIDContratto" 'SqlGuid
        Dim SIDPrioritàNormale As String = "SIDPriorità" 'SqlGuid
        Dim SIDCoperturaNormale As String = "SIDCopertura" 'SqlGuid
        Dim TipoUtilizzoGruppoSupportoNormale As String = "TipoUtilizzoGruppoSupporto" 'TinyInt
        Dim SIDTipoGruppoSupporto1Normale As String = "SIDTipoGruppoSupporto1" 'SqlGuid
        Dim SIDTipoGruppoSupporto2Normale As String = "SIDTipoGruppoSupporto2" 'SqlGuid
        Dim SIDGruppoSupportoNormale As String = "SIDGruppoSupporto" 'SqlGuid
        'Valori delle operazioni
        Dim TipoOperazione As SqlByte = 0
        Dim NumeroRiga As SqlInt32 = 0
        Dim TitoloOperazione As SqlString = ""
        Dim NoteOperazione As SqlString = ""
        Dim SIDTipoProblema1 As SqlGuid = GUID_NULLO
        Dim SIDTipoProblema2 As SqlGuid = GUID_NULLO
        Dim SIDTipoProblema3 As SqlGuid = GUID_NULLO
        Dim TipoOggettoSelezionato As SqlByte = 0
        Dim SIDOggetto As SqlGuid = GUID_NULLO
        Dim TipoUtilizzoContratto As SqlByte = 0
        Dim SIDContratto As SqlGuid = GUID_NULLO
        Dim SIDPriorità As SqlGuid = GUID_NULLO
        Dim SIDCopertura As SqlGuid = GUID_NULLO
        Dim TipoUtilizzoGruppoSupporto As SqlByte = 0
        Dim SIDTipoGruppoSupporto1 As SqlGuid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As SqlGuid = GUID_NULLO
        Dim SIDGruppoSupporto As SqlGuid = GUID_NULLO
        'Esito delle ricerche dei valori nell'XML delle goto
        Dim ConfermaNumeroRigaGoTo As Boolean = False
        Dim ConfermaSIDTipoSoluzione1 As Boolean = False
        Dim ConfermaSIDTipoSoluzione2 As Boolean = False
        Dim ConfermaSIDTipoSoluzione3 As Boolean = False
        'Nomi dei valori delle goto nell'XML
        Dim NumeroRigaGoToNormale As String = "NumeroRigaGoTo" 'SqlInt32
        Dim SIDTipoSoluzione1Normale As String = "SIDTipoSoluzione1" 'SqlGuid
        Dim SIDTipoSoluzione2Normale As String = "SIDTipoSoluzione2" 'SqlGuid
        Dim SIDTipoSoluzione3Normale As String = "SIDTipoSoluzione3" 'SqlGuid
        'Valori delle goto
        Dim NumeroRigaGoTo As SqlInt32 = 0 'SqlInt32
        Dim SIDTipoSoluzione1 As SqlGuid = GUID_NULLO 'SqlGuid
        Dim SIDTipoSoluzione2 As SqlGuid = GUID_NULLO 'SqlGuid
        Dim SIDTipoSoluzione3 As SqlGuid = GUID_NULLO 'SqlGuid
        'Variabili per la gestione delle goto
        Dim RigaGoToCreata As OperazioneGoTo
        ' First child node of the current operation element. Its own children are iterated as the
        ' jumps of that operation, so this node acts as the container of the operation's jump
        ' list.
        Dim RigaXMLGoTo As XmlNode
        '
        RigaGoToTrovata = False
        ErroreGoTo = False
        ' -1 until the first operation with a positive row number is checked.
        NumeroRigaErrata = -1
        'Acquisizione della data odierna
        DataOdierna = Date.Now
        'Estrazione del giorno per gli usi successivi
        Giorno = DatePart(DateInterval.Day, DataOdierna, _
                          Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                          Microsoft.VisualBasic.FirstWeekOfYear.Jan1) _
                          * MOLTIPLICATORE _
                          Mod DIVISORE1
        'Estrazione del mese per gli usi successivi
        Mese = DatePart(DateInterval.Month, DataOdierna, _
                          Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                          Microsoft.VisualBasic.FirstWeekOfYear.Jan1) _
                          * MOLTIPLICATORE _
                          Mod DIVISORE2
        'Descrizione left
        DescrizioneBozzaPianoOperativo = Left(DescrizioneBozzaPianoOperativo.ToString(), 100)
        ' Converted here but range-checked only after the plan type is found. Values outside 0 to
        ' 3 end with -236.
        TipoOggettoBozza = CType(CByte(TipoOggettoGruppoOggetti), TipoOggettoChiamata)
        'ListaOperazioniXML è l'elenco delle operazioni con le goto associate
        If DescrizioneBozzaPianoOperativo <> "" Then
            ' The document exists only inside the non-empty-description branch. RootXML keeps a
            ' reference into it for the entire operation loop, so the document has to stay alive
            ' until all rows are written.
            Dim docXML As New XmlDocument()
            ' Set from DocumentElement once the load succeeds. LoadXml throws on a document
            ' without a root element, so when the code reaches the operation loop RootXML always
            ' refers to an element.
            Dim RootXML As XmlNode
            ' Parsing runs before the connection is opened, so malformed or null XML costs no
            ' database work and no transaction, and nothing has to be rolled back on this path.
            Try
                ' A null SqlXml makes Value throw SqlNullValueException, and malformed text makes
                ' LoadXml throw. Both are caught here and end with -1 and step 0001.
                docXML.LoadXml(ListaOperazioniXML.Value)
            Catch ex As Exception
                ' Marks the parse failure. The If just below then skips the whole database part,
                ' and the outer Else sets Ritorno to -1 while StringaErrore carries the message
                ' tagged with step 0001.
                Errore = True
                ' Each caught exception reports its message, the procedure type and a four-digit
                ' step number. For example, a failure in LX001 reads "<message>
                ' (POSTICIPATO_SPTipoPianoOperativoBozzaCreaOModifica - 0005)". The steps are
                ' numbered 0001 to 0014 in the order they run.
                StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                & "0001" & ")"
                ' The same text is sent to the client through the pipe as an informational
                ' message, in addition to the output parameter.
                Pipe.Send(StringaErrore.ToString())
            End Try
            ' Only a document that parsed without an exception goes on to DocumentElement, the
            ' connection and the transaction.
            If Errore = False Then
                '
                Try
                    ' Operations are read from the child nodes of the document's root element, so an
                    ' XML declaration or a comment in front of it is not taken as the list element.
                    ' Each of its children is one operation.
                    RootXML = docXML.DocumentElement
                Catch ex As Exception
                    ' A failure reading DocumentElement is reported as step 0002, in the same
                    ' message format as 0001, and the outer Else then ends the call with -1
                    ' without opening a connection.
                    Errore = True
                    StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                    & "0002" & ")"
                    Pipe.Send(StringaErrore.ToString())
                End Try
                '
                If Errore = False Then
                    '
                    Connessione = New SqlConnection("context connection=true")
                    ' The Finally of this Try disposes the connection however the nested steps
                    ' end, including an exception that no inner Catch handles. On the normal paths
                    ' the transaction has already been committed or rolled back by then.
                    Try
                    'Apertura effettiva della connessione
                    Connessione.Open()
                    ' The transaction starts before the first read, so the configuration,
                    ' organization and draft checks see the same state as the deletes and inserts.
                    ' Every command below is given this transaction because SqlClient rejects a
                    ' command on a connection with a pending local transaction unless the
                    ' command's Transaction is set. A rollback at any point also brings back the
                    ' operation and jump rows deleted further down.
                    TranConfigurazione = Connessione.BeginTransaction()
                    '
                    'Server corrente e utente attuale
                    StringaComando = "select @@servername, suser_sid(original_login())"
                    ' One row brings back the server name and the SID of the login.
                    ' original_login() returns the login that first connected to the session, so
                    ' impersonation within the session does not change whose SID is stamped on the
                    ' draft.
                    Comando = New SqlCommand(StringaComando, Connessione)
                    Comando.Transaction = TranConfigurazione
                    ' An exception while executing the identity query is step 0003. The reader is
                    ' then never read, and the matching Else branch rolls back the just-begun
                    ' transaction and returns -1.
                    Try
                        Reader = Comando.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                        & "0003" & ")"
                        Pipe.Send(StringaErrore.ToString())
                    End Try
                    '
                    If Errore = False Then
                        '
                        With Reader
                            '
                            If .HasRows = True Then
                                'server corrente e utente attuale
                                .Read()
                                ' Trimmed and uppercased, so the comparison with HomeServer
                                ' ignores case and surrounding spaces. If the query returns no
                                ' row, ServerAttuale stays empty.
                                ServerAttuale = UCase(Trim(.GetString(0)))
                                ' The cast runs in its own Try, so a SID value that cannot be cast
                                ' never stops the call. The fallback is used instead, and
                                ' processing continues with the reader still positioned on the
                                ' same row.
                                Try
                                    ' When the second column cannot be cast to a byte array, for
                                    ' example when it is DBNull, the fixed SID from StringToBinary
                                    ' is used. The history columns then always get a value.
                                    SIDOperatoreAttuale = CType(.GetValue(1), Byte())
                                Catch ex As Exception
                                    SIDOperatoreAttuale = StringToBinary("0x010100000000000512000000")
                                End Try
                            End If
                            '
                            .Close()
                        End With 'Reader
                        '
                        Try
                            ' LX001 receives the reduced day and month and the procedure type, and
                            ' returns one integer in @O_P04. That value is compared below before
                            ' anything else is read.
                            Comando = New SqlCommand("LX001", Connessione)
                            ' LX001 is executed as a stored procedure, so its four parameters are
                            ' bound by name rather than by position, and the names added below
                            ' must match those LX001 declares.
                            Comando.CommandType = CommandType.StoredProcedure
                            Comando.Transaction = TranConfigurazione
                        Catch ex As Exception
                            ' An exception while creating the LX001 command is step 0004. The
                            ' parameters are then never added, and the Else branch rolls back and
                            ' returns -1.
                            Errore = True
                            StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                            & "0004" & ")"
                            Pipe.Send(StringaErrore.ToString())
                        End Try
                        '
                        If Errore = False Then
                            '
                            NomeParametro = "@I_P01"
                            ' @I_P01 carries the reduced day computed when the date was read, not
                            ' the calendar day of month.
                            ParametroGiorno = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                            ParametroGiorno.Value = Giorno
                            ParametroGiorno.Direction = ParameterDirection.Input
                            NomeParametro = "@I_P02"
                            ' @I_P02 carries the reduced month computed when the date was read,
                            ' not the calendar month.
                            ParametroMese = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                            ParametroMese.Value = Mese
                            ParametroMese.Direction = ParameterDirection.Input
                            NomeParametro = "@I_P03"
                            ' @I_P03 is declared as Int, and the TipoProcedura value of TipoProc
                            ' is assigned to it below. It is the same value whose name appears in
                            ' every StringaErrore text.
                            ParametroTipoProc = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                            ' TipoProc identifies this procedure to LX001. The same value appears
                            ' in every error text.
                            ParametroTipoProc.Value = TipoProc
                            ParametroTipoProc.Direction = ParameterDirection.Input
                            NomeParametro = "@O_P04"
                            ' @O_P04 is declared Output only, so LX001 receives no value for it
                            ' and only writes one back.
                            ParametroRitorno = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
                            ParametroRitorno.Direction = ParameterDirection.Output
                            Try
                                ' Runs LX001 inside the open transaction. An exception here is
                                ' step 0005. When it succeeds, the output parameter is read
                                ' immediately and compared with the reduced year before any other
                                ' table is touched.
                                Comando.ExecuteNonQuery()
                            Catch ex As Exception
                                Errore = True
                                StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                & "0005" & ")"
                                Pipe.Send(StringaErrore.ToString())
                            End Try
                            '
                            If Errore = False Then
                                '
                                DataOdiernaRitorno = CInt(ParametroRitorno.Value)
                                ' Only when LX001 returns the current year times MOLTIPLICATORE
                                ' Mod DIVISORECORRETTO does the procedure go on. Any other value
                                ' ends the call with -3 and nothing written.
                                If DataOdiernaRitorno = DatePart(DateInterval.Year, DataOdierna, _
                                                                 Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                                                                 Microsoft.VisualBasic.FirstWeekOfYear.Jan1) _
                                                                 * MOLTIPLICATORE _
                                                                 Mod DIVISORECORRETTO Then
                                    '
                                    'Verifica che il server non sia in aggiornamento
                                    StringaComando = "select InAggiornamento from Configurazione"
                                    ' Reads the update flag inside the same transaction as the
                                    ' writes that follow, so the flag is checked in the same
                                    ' transactional context as the draft's deletes and inserts.
                                    Comando = New SqlCommand(StringaComando, Connessione)
                                    Comando.Transaction = TranConfigurazione
                                    Try
                                        ' An exception while reading Configurazione is step 0006.
                                        ' The reader is not used, and the matching Else rolls back
                                        ' and returns -1.
                                        Reader = Comando.ExecuteReader()
                                    Catch ex As Exception
                                        Errore = True
                                        StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                        & "0006" & ")"
                                        Pipe.Send(StringaErrore.ToString())
                                    End Try
                                    '
                                    If Errore = False Then
                                        '
                                        With Reader
                                            ' Only the first row returned is read. If
                                            ' Configurazione ever held several rows, the rest
                                            ' would be ignored, and which row comes first is not
                                            ' fixed by the query.
                                            If .HasRows = True Then
                                                .Read()
                                                ' A True flag leads to the Else branch that rolls
                                                ' back with -4, before the organization is even
                                                ' looked up.
                                                InAggiornamento = .GetBoolean(0)
                                            Else
                                                ' No row in Configurazione counts as an update in
                                                ' progress.
                                                InAggiornamento = True
                                            End If
                                            '
                                            .Close()
                                        End With 'Reader
                                        '
                                        If InAggiornamento = False Then
                                            '
                                            'Determinazione dell'organizzazione e del suo server
                                            GUIDTrovato = GUID_NULLO
                                            ' Reads the organization's key and home server. The
                                            ' key is placed in the SQL text as the ToString form
                                            ' of the SqlGuid between single quotes, and SQL Server
                                            ' converts that text when it compares it with the
                                            ' column.
                                            StringaComando = "select SIDOrganizzazione, HomeServer"
                                            StringaComando = StringaComando & " from Organizzazioni"
                                            StringaComando = StringaComando & " where SIDOrganizzazione = '" _
                                                           & SIDOrganizzazione.ToString() & "'"
                                            Comando = New SqlCommand(StringaComando, Connessione)
                                            Comando.Transaction = TranConfigurazione
                                            Try
                                                ' An exception while reading the organization is
                                                ' step 0007 and ends with -1 through the matching
                                                ' Else.
                                                Reader = Comando.ExecuteReader()
                                            Catch ex As Exception
                                                Errore = True
                                                StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                & "0007" & ")"
                                                Pipe.Send(StringaErrore.ToString())
                                            End Try
                                            '
                                            If Errore = False Then
                                                '
                                                With Reader
                                                    ' When no row matches, GUIDTrovato keeps the
                                                    ' GUID_NULLO it was reset to, and the organization
                                                    ' test below fails, which ends the call with -5.
                                                    If .HasRows = True Then
                                                        .Read()
                                                        ' The key read back is compared with the parameter.
                                                        ' Together with the GUID_NULLO test this rejects
                                                        ' both an unknown organization and a call whose
                                                        ' SIDOrganizzazione is itself GUID_NULLO, even if a
                                                        ' row with that key were stored.
                                                        GUIDTrovato = .GetGuid(0)
                                                        ' Normalized like ServerAttuale. An empty HomeServer
                                                        ' is accepted on any server. Otherwise it must equal
                                                        ' the current server, or the call ends with -6.
                                                        ServerSincronizzazioni = UCase(Trim(.GetString(1)))
                                                    End If
                                                    '
                                                    .Close()
                                                End With 'Reader
                                                '
                                                If GUIDTrovato = SIDOrganizzazione _
                                                   And SIDOrganizzazione <> GUID_NULLO Then
                                                    '
                                                    If ServerSincronizzazioni = ServerAttuale _
                                                       Or Trim(ServerSincronizzazioni) = "" _
                                                       Then
                                                        '
                                                        If SIDTipoPianoOperativo1 <> GUID_SISTEMA Then
                                                            'Verifica dell'esistenza del tipo piano operativo
                                                            GUIDTrovato = GUID_NULLO
                                                            ' The plan type must exist in TipiPianoOperativo3
                                                            ' with all three levels and the organization
                                                            ' together. A row that matches only one or two of
                                                            ' the levels does not count as found.
                                                            StringaComando = "select SIDOrganizzazione"
                                                            StringaComando = StringaComando & "  from TipiPianoOperativo3"
                                                            StringaComando = StringaComando + "  where SIDOrganizzazione = '" _
                                                            & SIDOrganizzazione.ToString() + "'"
                                                            StringaComando = StringaComando + "    and SIDTipoPianoOperativo1 = '" _
                                                            & SIDTipoPianoOperativo1.ToString + "'"
                                                            StringaComando = StringaComando + "    and SIDTipoPianoOperativo2 = '" _
                                                            & SIDTipoPianoOperativo2.ToString + "'"
                                                            StringaComando = StringaComando + "    and SIDTipoPianoOperativo3 = '" _
                                                            & SIDTipoPianoOperativo3.ToString + "'"
                                                            Comando = New SqlCommand(StringaComando, Connessione)
                                                            Comando.Transaction = TranConfigurazione
                                                            Try
                                                                ' An exception while checking the plan type is step
                                                                ' 0008 and ends with -1 through the matching Else.
                                                                Reader = Comando.ExecuteReader()
                                                            Catch ex As Exception
                                                                Errore = True
                                                                StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                                & "0008" & ")"
                                                                Pipe.Send(StringaErrore.ToString())
                                                            End Try
                                                            If Errore = False Then
                                                                '
                                                                With Reader
                                                                    ' No matching row leaves GUIDTrovato at GUID_NULLO.
                                                                    ' That cannot equal a SIDOrganizzazione that already
                                                                    ' passed the GUID_NULLO test, so a missing plan type
                                                                    ' always ends with -204.
                                                                    If .HasRows = True Then
                                                                        .Read()
                                                                        GUIDTrovato = .GetGuid(0)
                                                                    End If
                                                                    .Close()
                                                                End With 'Reader
                                                                '
                                                                If GUIDTrovato = SIDOrganizzazione Then
                                                                    '
                                                                    'Controlliamo se rientriamo nei 4 casi validi, compreso il caso nullo
                                                                    '
                                                                    If TipoOggettoBozza >= 0 _
                                                                       And TipoOggettoBozza <= 3 Then
                                                                        'Verifica dell'esistenza della bozza
                                                                        GUIDTrovato = GUID_NULLO
                                                                        ' Looks for an existing draft with the same
                                                                        ' organization, plan type and normalized
                                                                        ' description. When one is found the draft is
                                                                        ' updated, and when none is found it is inserted.
                                                                        StringaComando = "select SIDOrganizzazione"
                                                                        ' The draft is keyed by organization, the three
                                                                        ' plan-type SIDs and the description. The same five
                                                                        ' values identify its operation and jump rows in the
                                                                        ' deletes and inserts below, so changing how any one
                                                                        ' of them is written must be done consistently in
                                                                        ' every statement.
                                                                        StringaComando = StringaComando & " from TipiPianoOperativoBozze"
                                                                        StringaComando = StringaComando + " where SIDOrganizzazione = '" _
                                                                        & SIDOrganizzazione.ToString() + "'"
                                                                        StringaComando = StringaComando + "   and SIDTipoPianoOperativo1 = '" _
                                                                        & SIDTipoPianoOperativo1.ToString + "'"
                                                                        StringaComando = StringaComando + "   and SIDTipoPianoOperativo2 = '" _
                                                                        & SIDTipoPianoOperativo2.ToString + "'"
                                                                        StringaComando = StringaComando + "   and SIDTipoPianoOperativo3 = '" _
                                                                        & SIDTipoPianoOperativo3.ToString + "'"
                                                                        ' Both sides are trimmed and uppercased, so " Bozza
                                                                        ' A" and "bozza a" address the same draft.
                                                                        StringaComando = StringaComando + "   and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = @DescrizioneBozzaRicerca"
                                                                        Comando = New SqlCommand(StringaComando, Connessione)
                                                                        Comando.Transaction = TranConfigurazione
                                                                        ' The search key is passed as a parameter holding
                                                                        ' UCase(Trim(description)). The stored column goes
                                                                        ' through upper, ltrim and rtrim on the server side.
                                                                        Comando.Parameters.AddWithValue("@DescrizioneBozzaRicerca", UCase(Trim(DescrizioneBozzaPianoOperativo.ToString())))
                                                                        Try
                                                                            ' An exception while looking up the draft is step
                                                                            ' 0009. The lookup then decides nothing, and the
                                                                            ' matching Else rolls back and returns -1.
                                                                            Reader = Comando.ExecuteReader()
                                                                        Catch ex As Exception
                                                                            Errore = True
                                                                            StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                                            & "0009" & ")"
                                                                            Pipe.Send(StringaErrore.ToString())
                                                                        End Try
                                                                        If Errore = False Then
                                                                            '
                                                                            With Reader
                                                                                If .HasRows = True Then
                                                                                    .Read()
                                                                                    ' Only the first match is read. Its organization key
                                                                                    ' is then compared with the parameter to decide
                                                                                    ' between update and insert.
                                                                                    GUIDTrovato = .GetGuid(0)
                                                                                End If
                                                                                .Close()
                                                                            End With 'Reader
                                                                            'Se il record non era preesistente applichiamo il caso inserimento
                                                                            If GUIDTrovato = SIDOrganizzazione Then
                                                                                'Bozza già presente, procediamo all'update
                                                                                OrAccodamento = False
                                                                                ' An update changes only the notes, the object group
                                                                                ' type, the modifier and the modification date. The
                                                                                ' stored description text and the creation fields
                                                                                ' keep their first values.
                                                                                StringaComando = "update TipiPianoOperativoBozze"
                                                                                ' The notes go in through the @NoteBozza parameter,
                                                                                ' so their text is never spliced into the SQL, and
                                                                                ' quotes in the notes need no escaping.
                                                                                StringaComando = StringaComando + " set NoteBozzaPianoOperativo = @NoteBozza,"
                                                                                ' The object group is written as the decimal digits
                                                                                ' of the byte, which the draft-type test has already
                                                                                ' limited to 0 to 3.
                                                                                StringaComando = StringaComando + "   TipoOggettoGruppoOggetti = " _
                                                                                               + CByte(TipoOggettoGruppoOggetti).ToString() + ","
                                                                                ' Modifier and modification date come from the
                                                                                ' identity query and from DataOdierna. The creation
                                                                                ' columns are not in the set list, so they keep the
                                                                                ' values written when the draft was first inserted.
                                                                                StringaComando = StringaComando + "   SIDOperatoreModifica = " + BinaryToSQLString(SIDOperatoreAttuale) + ","
                                                                                StringaComando = StringaComando + "   DataModifica = " + TimeToSQLString(DataOdierna)
                                                                                ' The where clause repeats the lookup's five-part
                                                                                ' key, including the normalized description
                                                                                ' comparison, so the update addresses exactly the
                                                                                ' draft row that the lookup found.
                                                                                StringaComando = StringaComando + " where SIDOrganizzazione = '" _
                                                                                + SIDOrganizzazione.ToString() + "'"
                                                                                StringaComando = StringaComando + "   and SIDTipoPianoOperativo1 = '" _
                                                                                + SIDTipoPianoOperativo1.ToString + "'"
                                                                                StringaComando = StringaComando + "   and SIDTipoPianoOperativo2 = '" _
                                                                                + SIDTipoPianoOperativo2.ToString + "'"
                                                                                StringaComando = StringaComando + "   and SIDTipoPianoOperativo3 = '" _
                                                                                + SIDTipoPianoOperativo3.ToString + "'"
                                                                                StringaComando = StringaComando + "   and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = @DescrizioneBozzaRicerca"
                                                                            Else
                                                                                ' The insert stamps the same operator and instant as
                                                                                ' both creator and modifier.
                                                                                OrAccodamento = True
                                                                                'Caso inserimento del record
                                                                                StringaComando = "insert into TipiPianoOperativoBozze"
                                                                                ' Eleven columns are listed here, and the values
                                                                                ' below are appended in the same order. Adding a
                                                                                ' column means adding its value at the matching
                                                                                ' position in the values list as well.
                                                                                StringaComando = StringaComando + "   (SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3,"
                                                                                StringaComando = StringaComando + "   DescrizioneBozzaPianoOperativo, NoteBozzaPianoOperativo, TipoOggettoGruppoOggetti,"
                                                                                StringaComando = StringaComando + "   SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                StringaComando = StringaComando + " values ('" _
                                                                                 + SIDOrganizzazione.ToString() + "',"
                                                                                StringaComando = StringaComando + " '" _
                                                                                 + SIDTipoPianoOperativo1.ToString() + "',"
                                                                                StringaComando = StringaComando + " '" _
                                                                                 + SIDTipoPianoOperativo2.ToString() + "',"
                                                                                StringaComando = StringaComando + " '" _
                                                                                 + SIDTipoPianoOperativo3.ToString() + "',"
                                                                                StringaComando = StringaComando + " @DescrizioneBozza,"
                                                                                StringaComando = StringaComando + " @NoteBozza,"
                                                                                ' As in the update, the object group is written as
                                                                                ' the byte's decimal digits, without quotes.
                                                                                StringaComando = StringaComando _
                                                                                + CByte(TipoOggettoGruppoOggetti).ToString() + ","
                                                                                StringaComando = StringaComando + BinaryToSQLString(SIDOperatoreAttuale) + ","
                                                                                StringaComando = StringaComando + TimeToSQLString(DataOdierna) + ","
                                                                                StringaComando = StringaComando + BinaryToSQLString(SIDOperatoreAttuale) + ","
                                                                                StringaComando = StringaComando + TimeToSQLString(DataOdierna) + ")"
                                                                            End If
                                                                            ' One command runs whichever text was built. All
                                                                            ' three parameters are supplied, and each text uses
                                                                            ' only the names it contains.
                                                                            Comando = New SqlCommand(StringaComando, Connessione)
                                                                            Comando.Transaction = TranConfigurazione
                                                                            ' The stored description is the truncated text as
                                                                            ' given, not trimmed or uppercased. Only the search
                                                                            ' key is normalized.
                                                                            Comando.Parameters.AddWithValue("@DescrizioneBozza", DescrizioneBozzaPianoOperativo.ToString())
                                                                            Comando.Parameters.AddWithValue("@DescrizioneBozzaRicerca", UCase(Trim(DescrizioneBozzaPianoOperativo.ToString())))
                                                                            ' The notes are passed whole. The MaxSize facet of
                                                                            ' -1 on that procedure parameter allows notes of
                                                                            ' unlimited length, and AddWithValue binds a .NET
                                                                            ' string as an nvarchar parameter.
                                                                            Comando.Parameters.AddWithValue("@NoteBozza", NoteBozzaPianoOperativo.ToString())
                                                                            Try
                                                                                ' Runs whichever of the insert or update was built
                                                                                ' above. Any later rollback undoes this write
                                                                                ' together with the deletes and inserts that follow.
                                                                                Comando.ExecuteNonQuery()
                                                                            Catch ex As Exception
                                                                                Errore = True
                                                                                StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                                                & "0010" & ")"
                                                                                Pipe.Send(StringaErrore.ToString())
                                                                            End Try
                                                                            '
                                                                            'Se tutto Ok, eliminiamo il vecchio contenuto della bozza
                                                                            If Errore = False Then
                                                                                '
                                                                                StringaComando = "delete from TipiPianoOperativoBozzeOperazioniAzioniSuccessive"
                                                                                ' Replacement rule: the draft's old jump rows and
                                                                                ' operation rows are deleted, and the XML is then
                                                                                ' written in full. Nothing is merged, so an
                                                                                ' operation missing from the XML disappears. Because
                                                                                ' both deletes sit inside the transaction, any later
                                                                                ' failure restores the old content through the
                                                                                ' rollback.
                                                                                StringaComando = StringaComando + " where SIDOrganizzazione = '" _
                                                                                + SIDOrganizzazione.ToString() + "'"
                                                                                StringaComando = StringaComando + "   and SIDTipoPianoOperativo1 = '" _
                                                                                + SIDTipoPianoOperativo1.ToString() + "'"
                                                                                StringaComando = StringaComando + "   and SIDTipoPianoOperativo2 = '" _
                                                                                + SIDTipoPianoOperativo2.ToString() + "'"
                                                                                StringaComando = StringaComando + "   and SIDTipoPianoOperativo3 = '" _
                                                                                + SIDTipoPianoOperativo3.ToString() + "'"
                                                                                StringaComando = StringaComando + "   and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = @DescrizioneBozzaRicerca"
                                                                                Comando = New SqlCommand(StringaComando, Connessione)
                                                                                Comando.Transaction = TranConfigurazione
                                                                                Comando.Parameters.AddWithValue("@DescrizioneBozzaRicerca", UCase(Trim(DescrizioneBozzaPianoOperativo.ToString())))
                                                                                Try
                                                                                    ' Removes every jump row stored for this draft key.
                                                                                    ' An exception here is step 0011, and then neither
                                                                                    ' the operation delete nor the loop runs.
                                                                                    Comando.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                                                    & "0011" & ")"
                                                                                    Pipe.Send(StringaErrore.ToString())
                                                                                End Try
                                                                                ' The operation rows are deleted only when the
                                                                                ' jump-row delete ran without an exception.
                                                                                If Errore = False Then
                                                                                    '
                                                                                    StringaComando = "delete from TipiPianoOperativoBozzeOperazioni"
                                                                                    ' Operation rows are deleted after their jump rows.
                                                                                    ' Both are matched with the same trimmed, uppercased
                                                                                    ' description key that found the draft.
                                                                                    StringaComando = StringaComando + " where SIDOrganizzazione = '" _
                                                                                    + SIDOrganizzazione.ToString() + "'"
                                                                                    StringaComando = StringaComando + "   and SIDTipoPianoOperativo1 = '" _
                                                                                    + SIDTipoPianoOperativo1.ToString() + "'"
                                                                                    StringaComando = StringaComando + "   and SIDTipoPianoOperativo2 = '" _
                                                                                    + SIDTipoPianoOperativo2.ToString() + "'"
                                                                                    StringaComando = StringaComando + "   and SIDTipoPianoOperativo3 = '" _
                                                                                    + SIDTipoPianoOperativo3.ToString() + "'"
                                                                                    StringaComando = StringaComando + "   and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = @DescrizioneBozzaRicerca"
                                                                                    Comando = New SqlCommand(StringaComando, Connessione)
                                                                                    Comando.Transaction = TranConfigurazione
                                                                                    Comando.Parameters.AddWithValue("@DescrizioneBozzaRicerca", UCase(Trim(DescrizioneBozzaPianoOperativo.ToString())))
                                                                                    Try
                                                                                        ' Removes every operation row stored for this draft
                                                                                        ' key. An exception here is step 0012, and then the
                                                                                        ' XML loop is never entered.
                                                                                        Comando.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        Errore = True
                                                                                        StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                                                        & "0012" & ")"
                                                                                        Pipe.Send(StringaErrore.ToString())
                                                                                    End Try
                                                                                    ' With the old children removed, the XML is read one
                                                                                    ' operation element at a time. If the root element
                                                                                    ' has no children, the loop does nothing, the scan
                                                                                    ' finds an empty list and the draft is committed
                                                                                    ' with no operations left.
                                                                                    If Errore = False Then
                                                                                        '
                                                                                        'Scorrimento della lista delle operazioni nell'XML
                                                                                        For Each RigaXMLOperazione As XmlNode In RootXML.ChildNodes
                                                                                            '
                                                                                            ConfermaTipoOperazione = Funzioni_XML.RicercaInt8DaXMLObjectHeader(RigaXMLOperazione, TipoOperazioneNormale, TipoOperazione)
                                                                                            ' NumeroRiga becomes NumeroRigaOperazione in both
                                                                                            ' tables and is the number that jumps refer to.
                                                                                            ConfermaNumeroRiga = Funzioni_XML.RicercaInt32DaXMLObjectHeader(RigaXMLOperazione, NumeroRigaNormale, NumeroRiga)
                                                                                            ' Each lookup receives the operation element, the
                                                                                            ' element name and the variable that takes the
                                                                                            ' value. Title and notes are read as strings and
                                                                                            ' later passed through FormattaStringaPerQuerySQL
                                                                                            ' before they are quoted into the insert.
                                                                                            ConfermaTitoloOperazione = Funzioni_XML.RicercaStringaDaXMLObjectHeader(RigaXMLOperazione, TitoloOperazioneNormale, TitoloOperazione)
                                                                                            ConfermaNoteOperazione = Funzioni_XML.RicercaStringaDaXMLObjectHeader(RigaXMLOperazione, NoteOperazioneNormale, NoteOperazione)
                                                                                            ' These three problem-type levels are read for every
                                                                                            ' row. Every later check on the same row, including
                                                                                            ' the authorization checks of its jumps, is made
                                                                                            ' against these three values.
                                                                                            ConfermaSIDTipoProblema1 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDTipoProblema1Normale, SIDTipoProblema1)
                                                                                            ConfermaSIDTipoProblema2 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDTipoProblema2Normale, SIDTipoProblema2)
                                                                                            ConfermaSIDTipoProblema3 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDTipoProblema3Normale, SIDTipoProblema3)
                                                                                            ' TipoOggettoSelezionato decides which object
                                                                                            ' authorization the row needs. It is also the value
                                                                                            ' stored in the TipoOggetto column.
                                                                                            ConfermaTipoOggettoSelezionato = Funzioni_XML.RicercaInt8DaXMLObjectHeader(RigaXMLOperazione, TipoOggettoSelezionatoNormale, TipoOggettoSelezionato)
                                                                                            ConfermaSIDOggetto = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDOggettoNormale, SIDOggetto)
                                                                                            ' The contract usage code is read together with the
                                                                                            ' contract, priority and coverage it may name. All
                                                                                            ' four are stored whatever the code, but the three
                                                                                            ' SIDs are checked only for a specified contract.
                                                                                            ConfermaTipoUtilizzoContratto = Funzioni_XML.RicercaInt8DaXMLObjectHeader(RigaXMLOperazione, TipoUtilizzoContrattoNormale, TipoUtilizzoContratto)
                                                                                            ConfermaSIDContratto = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDContrattoNormale, SIDContratto)
                                                                                            ConfermaSIDPriorita = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDPrioritàNormale, SIDPriorità)
                                                                                            ConfermaSIDCopertura = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDCoperturaNormale, SIDCopertura)
                                                                                            ' The support-group usage code is read together with
                                                                                            ' the two group types and the group it may name. The
                                                                                            ' three SIDs are checked only when the code is the
                                                                                            ' specified one.
                                                                                            ConfermaTipoUtilizzoGruppoSupporto = Funzioni_XML.RicercaInt8DaXMLObjectHeader(RigaXMLOperazione, TipoUtilizzoGruppoSupportoNormale, TipoUtilizzoGruppoSupporto)
                                                                                            ConfermaSIDTipoGruppoSupporto1 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDTipoGruppoSupporto1Normale, SIDTipoGruppoSupporto1)
                                                                                            ConfermaSIDTipoGruppoSupporto2 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDTipoGruppoSupporto2Normale, SIDTipoGruppoSupporto2)
                                                                                            ConfermaSIDGruppoSupporto = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(RigaXMLOperazione, SIDGruppoSupportoNormale, SIDGruppoSupporto)
                                                                                            '
                                                                                            If NumeroRiga > 0 Then
                                                                                                ' Only rows with NumeroRiga greater than zero are
                                                                                                ' registered for the jump check and go through the
                                                                                                ' problem-type, object, contract and support-group
                                                                                                ' checks. A row with zero or a negative number skips
                                                                                                ' all of that but is still inserted below.
                                                                                                ' NumeroRigaErrata follows the row being checked, so
                                                                                                ' after a failure it names the offending operation.
                                                                                                NumeroRigaErrata = NumeroRiga
                                                                                                'Conferma della riga nella lista delle goto
                                                                                                RigaGoToTrovata = False
                                                                                                ' Row numbers seen either as operations or as jump
                                                                                                ' targets share one list. A number that is already
                                                                                                ' there is marked confirmed instead of being added
                                                                                                ' again, so duplicates never create a second entry.
                                                                                                For Each RigaGoTo As OperazioneGoTo In ListaGoTo
                                                                                                    ' Every entry is visited instead of stopping at the
                                                                                                    ' first match. The list never holds the same number
                                                                                                    ' twice, because each of the two searches adds an
                                                                                                    ' entry only when it finds no match.
                                                                                                    If RigaGoTo.NumeroRiga = NumeroRiga Then
                                                                                                        RigaGoToTrovata = True
                                                                                                        ' An entry first created by a jump target is
                                                                                                        ' confirmed here when its operation is read later in
                                                                                                        ' the XML. An entry that is already confirmed, such
                                                                                                        ' as one from a duplicate operation number, is left
                                                                                                        ' as it is.
                                                                                                        If RigaGoTo.SwOperazioneConfermata = False Then
                                                                                                            RigaGoTo.ConfermaOperazione()
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' No entry exists yet, so this operation is the
                                                                                                ' first mention of its row number anywhere in the
                                                                                                ' XML read so far.
                                                                                                If RigaGoToTrovata = False Then
                                                                                                    ' The second constructor argument is True when the
                                                                                                    ' entry comes from an operation row. The entries
                                                                                                    ' made for jump targets pass False.
                                                                                                    RigaGoToCreata = New OperazioneGoTo(NumeroRiga, True)
                                                                                                    ListaGoTo.Add(RigaGoToCreata)
                                                                                                End If
                                                                                                'Controlli di esistenza dei tipi problema
                                                                                                If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoProblema1(Connessione, TranConfigurazione, _
                                                                                                     SIDOrganizzazione, SIDTipoProblema1) Then
                                                                                                    ' Problem types are checked from level 1 down, each
                                                                                                    ' level together with its parents. Exit For here
                                                                                                    ' leaves the whole operation loop. With Errore set,
                                                                                                    ' the end of the loop rolls back the draft and
                                                                                                    ' Ritorno keeps this code.
                                                                                                    Errore = True
                                                                                                    ' Levels are checked from the top down, so a wrong
                                                                                                    ' level 1 reports -179 even when levels 2 and 3 are
                                                                                                    ' wrong as well. Only the first failing level is
                                                                                                    ' reported.
                                                                                                    Ritorno = -179
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' Level 2 is checked together with level 1, so the
                                                                                                ' pair has to exist as a combination. A failure here
                                                                                                ' gives -180.
                                                                                                If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoProblema2(Connessione, TranConfigurazione, _
                                                                                                     SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2) Then
                                                                                                    Errore = True
                                                                                                    Ritorno = -180
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' Level 3 is checked under both upper levels. A
                                                                                                ' failure gives -181, and after it the
                                                                                                ' authorizations for the row are loaded from the
                                                                                                ' full three-level problem type.
                                                                                                If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoProblema3(Connessione, TranConfigurazione, _
                                                                                                     SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3) Then
                                                                                                    Errore = True
                                                                                                    Ritorno = -181
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' The operation's own object type comes from
                                                                                                ' TipoOggettoSelezionato. The draft's type is used
                                                                                                ' only when this one is default or none.
                                                                                                TipoOggettoOperazione = CType(CByte(TipoOggettoSelezionato), TipoOggettoChiamata)
                                                                                                'Caricamento delle autorizzazioni per il tipo problema
                                                                                                AAA_Funzioni_Visual_Basic.Tran_CaricaAutorizzazioniPerTipoProblema(Connessione, TranConfigurazione, _
                                                                                                     SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                                                                     AutorizzatoNessunContratto, _
                                                                                                     AutorizzatoContratto, _
                                                                                                     AutorizzatoContrattoPredefinito, _
                                                                                                     AutorizzatoGruppoSupportoPredefinito, _
                                                                                                     AutorizzatoServizioEnterprise, _
                                                                                                     AutorizzatoPostazione, _
                                                                                                     AutorizzatoOggettoHardware, _
                                                                                                     AutorizzatoArticoloHardware)
                                                                                                'Controllo del tipo oggetto
                                                                                                Select Case TipoOggettoOperazione
                                                                                                    ' When the operation itself names no specific
                                                                                                    ' object, the draft's object group decides which
                                                                                                    ' authorization the problem type must grant, with
                                                                                                    ' codes -240, -239 and -238. When the draft is also
                                                                                                    ' default or none, the call is refused with -256.
                                                                                                    Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                                                                                                        ' Reached only for rows that leave their own object
                                                                                                        ' type as default or none. The draft's object group,
                                                                                                        ' already limited to 0 to 3, then decides the
                                                                                                        ' authorization to test.
                                                                                                        Select Case TipoOggettoBozza
                                                                                                            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                                                                                                                ' Neither the row nor the draft names an object
                                                                                                                ' type, so the call stops with -256 before this row
                                                                                                                ' is inserted.
                                                                                                                Errore = True
                                                                                                                Ritorno = -256
                                                                                                                Exit For
                                                                                                            ' Example: the draft's group is OGGETTO_HARDWARE and
                                                                                                            ' the row's problem type grants only the
                                                                                                            ' hardware-article authorization. The row passes. A
                                                                                                            ' problem type that grants neither hardware
                                                                                                            ' authorization gives -240.
                                                                                                            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                                                                                                ' For hardware, either the hardware-object or the
                                                                                                                ' hardware-article authorization is enough. Only
                                                                                                                ' when both are missing is the row refused.
                                                                                                                If Not AutorizzatoOggettoHardware And Not AutorizzatoArticoloHardware Then
                                                                                                                    Errore = True
                                                                                                                    Ritorno = -240
                                                                                                                    Exit For
                                                                                                                End If
                                                                                                            Case TipoOggettoChiamata.POSTAZIONE
                                                                                                                ' A draft whose group is POSTAZIONE needs the
                                                                                                                ' problem type's workstation authorization for rows
                                                                                                                ' without their own object type. Otherwise the call
                                                                                                                ' ends with -239.
                                                                                                                If Not AutorizzatoPostazione Then
                                                                                                                    Errore = True
                                                                                                                    Ritorno = -239
                                                                                                                    Exit For
                                                                                                                End If
                                                                                                            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                                                                                                ' A draft whose group is SERVIZIO_ENTERPRISE needs
                                                                                                                ' the enterprise-service authorization for rows
                                                                                                                ' without their own object type. Otherwise the call
                                                                                                                ' ends with -238.
                                                                                                                If Not AutorizzatoServizioEnterprise Then
                                                                                                                    Errore = True
                                                                                                                    Ritorno = -238
                                                                                                                    Exit For
                                                                                                                End If
                                                                                                        End Select
                                                                                                    ' When the operation names its own object type, that
                                                                                                    ' type is checked directly. The codes -243, -242 and
                                                                                                    ' -241 differ from the draft-derived ones, so the
                                                                                                    ' caller can tell which side failed.
                                                                                                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                                                                                                        ' The hardware rule is the same as in the
                                                                                                        ' draft-derived case, where either authorization is
                                                                                                        ' enough, but it is reported with -243.
                                                                                                        If Not AutorizzatoOggettoHardware And Not AutorizzatoArticoloHardware Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -243
                                                                                                            Exit For
                                                                                                        End If
                                                                                                    Case TipoOggettoChiamata.POSTAZIONE
                                                                                                        ' A row that names POSTAZIONE itself needs the
                                                                                                        ' workstation authorization, otherwise -242.
                                                                                                        If Not AutorizzatoPostazione Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -242
                                                                                                            Exit For
                                                                                                        End If
                                                                                                    ' A TipoOggettoSelezionato outside the four named
                                                                                                    ' values matches no Case, so the object step passes
                                                                                                    ' without any check, and the value is still written
                                                                                                    ' into TipoOggetto.
                                                                                                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                                                                                                        If Not AutorizzatoServizioEnterprise Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -241
                                                                                                            Exit For
                                                                                                        End If
                                                                                                End Select
                                                                                                'Controllo del contratto
                                                                                                ChiamataContratto = CType(CByte(TipoUtilizzoContratto), ChiamataTipoUtilizzoContratto)
                                                                                                ' The contract byte is converted to the enum without
                                                                                                ' a range check. A value outside the three named
                                                                                                ' cases matches no Case, so the row skips every
                                                                                                ' contract check and its contract SIDs are stored as
                                                                                                ' read.
                                                                                                Select Case ChiamataContratto
                                                                                                    Case ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
                                                                                                        ' A row that uses no contract requires the problem
                                                                                                        ' type to allow operations without a contract.
                                                                                                        ' Otherwise the call ends with -244.
                                                                                                        If Not AutorizzatoNessunContratto Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -244
                                                                                                            Exit For
                                                                                                        End If
                                                                                                    Case ChiamataTipoUtilizzoContratto.CONTRATTO_PREDEFINITO
                                                                                                        ' A default contract needs both the general contract
                                                                                                        ' authorization and the default-contract
                                                                                                        ' authorization for this problem type.
                                                                                                        If Not AutorizzatoContratto Or Not AutorizzatoContrattoPredefinito Then
                                                                                                            ' Either missing authorization fails the row, and
                                                                                                            ' both cases report the same code, -245.
                                                                                                            Errore = True
                                                                                                            Ritorno = -245
                                                                                                            Exit For
                                                                                                        End If
                                                                                                    ' A specified contract is checked as a chain: the
                                                                                                    ' contract, then its priority, then its coverage.
                                                                                                    ' Each one must first exist for the organization and
                                                                                                    ' then be authorized for the operation's three
                                                                                                    ' problem types.
                                                                                                    Case ChiamataTipoUtilizzoContratto.CONTRATTO_SPECIFICATO
                                                                                                        ' The general contract authorization is tested
                                                                                                        ' before any lookup, so -246 is reported without any
                                                                                                        ' existence or authorization query for the contract.
                                                                                                        If Not AutorizzatoContratto Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -246
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        'Controllo se esiste un contratto per l'organizzazione specificata
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDContratto(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDContratto) Then
                                                                                                            ' The contract must exist for the organization
                                                                                                            ' before its authorization is looked at, so an
                                                                                                            ' unknown contract reports -48 rather than an
                                                                                                            ' authorization code.
                                                                                                            Errore = True
                                                                                                            Ritorno = -48
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' Authorization is tested against all three
                                                                                                        ' problem-type levels of this row. A contract that
                                                                                                        ' exists but for which this helper returns False
                                                                                                        ' gives -223.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDContratto(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -223
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        'Controllo se esiste una priorità per l'organizzazione e il contratto specificati
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDPriorità(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDContratto, SIDPriorità) Then
                                                                                                            ' The priority existence check receives the
                                                                                                            ' organization, the contract and the priority. A
                                                                                                            ' failure gives -49, and the priority's
                                                                                                            ' authorization is then not tested.
                                                                                                            Errore = True
                                                                                                            Ritorno = -49
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' The priority authorization check receives the
                                                                                                        ' problem types, the contract and the priority. When
                                                                                                        ' it returns False the row fails with -224.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDPriorità(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto, SIDPriorità) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -224
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        'Controllo se esiste una copertura per l'organizzazione, il contratto e la priorità specificati
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDCopertura(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDContratto, SIDCopertura) Then
                                                                                                            ' The coverage existence check receives the
                                                                                                            ' organization, the contract and the coverage. The
                                                                                                            ' priority is not among its arguments.
                                                                                                            Errore = True
                                                                                                            Ritorno = -50
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' The coverage authorization check receives the
                                                                                                        ' problem types, the contract and the coverage. When
                                                                                                        ' it returns False the row fails with -225, the last
                                                                                                        ' code of the contract chain.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDCopertura(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDContratto, SIDCopertura) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -225
                                                                                                            Exit For
                                                                                                        End If
                                                                                                End Select
                                                                                                'Controllo del gruppo di supporto
                                                                                                ChiamataGruppoSupporto = CType(CByte(TipoUtilizzoGruppoSupporto), ChiamataTipoUtilizzoGruppoSupporto)
                                                                                                ' Only the default and the specified support-group
                                                                                                ' cases are checked. Any other value is stored
                                                                                                ' without a check.
                                                                                                Select Case ChiamataGruppoSupporto
                                                                                                    ' A default support group needs only the problem
                                                                                                    ' type's default-group authorization. No table
                                                                                                    ' lookup is made for the group SIDs, which are still
                                                                                                    ' stored as read.
                                                                                                    Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
                                                                                                        If Not AutorizzatoGruppoSupportoPredefinito Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -247
                                                                                                            Exit For
                                                                                                        End If
                                                                                                    Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_SPECIFICATO
                                                                                                        ' A specified support group is checked as type 1,
                                                                                                        ' then type 2 under type 1, then the group under
                                                                                                        ' both. At each level existence comes first and
                                                                                                        ' authorization for the problem types second.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoGruppoSupporto1(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoGruppoSupporto1) Then
                                                                                                            ' Group type 1 must exist for the organization. A
                                                                                                            ' failure gives -187, and the remaining group checks
                                                                                                            ' are skipped because the loop is left.
                                                                                                            Errore = True
                                                                                                            Ritorno = -187
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' Gives -226 when type 1 exists but the helper
                                                                                                        ' returns False for this row's problem types.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDTipoGruppoSupporto1(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -226
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' Type 2 is checked together with type 1, so the
                                                                                                        ' pair has to exist as a combination. A failure
                                                                                                        ' gives -188.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoGruppoSupporto2(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -188
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' Type 2 authorization receives the problem types
                                                                                                        ' and both group types. A False result gives -227.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDTipoGruppoSupporto2(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -227
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' The group itself is checked under both group
                                                                                                        ' types. The helper returning False gives -51.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDGruppoSupporto(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -51
                                                                                                            Exit For
                                                                                                        End If
                                                                                                        ' This is the last support-group check. Passing it
                                                                                                        ' lets the row reach its insert, and a False result
                                                                                                        ' gives -228.
                                                                                                        If Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDGruppoSupporto(Connessione, TranConfigurazione, _
                                                                                                             SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto) Then
                                                                                                            Errore = True
                                                                                                            Ritorno = -228
                                                                                                            Exit For
                                                                                                        End If
                                                                                                End Select
                                                                                            End If
                                                                                            '
                                                                                            'Inserimento dell'operazione
                                                                                            StringaComando = "insert into TipiPianoOperativoBozzeOperazioni"
                                                                                            ' Every operation element is inserted, including
                                                                                            ' those skipped by the checks because their row
                                                                                            ' number is not positive.
                                                                                            StringaComando = StringaComando + "  (SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3,"
                                                                                            ' The column order matches the values appended
                                                                                            ' below. NumeroRigaOperazione receives NumeroRiga,
                                                                                            ' and TipoOggetto receives TipoOggettoSelezionato.
                                                                                            StringaComando = StringaComando + "  DescrizioneBozzaPianoOperativo, NumeroRigaOperazione, TitoloOperazione, NoteOperazione, TipoOperazione,"
                                                                                            StringaComando = StringaComando + "  SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                                                            StringaComando = StringaComando + "  TipoOggetto, SIDOggetto,"
                                                                                            StringaComando = StringaComando + "  TipoUtilizzoContratto, SIDContratto, SIDPriorità, SIDCopertura,"
                                                                                            StringaComando = StringaComando + "  TipoUtilizzoGruppoSupporto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)"
                                                                                            ' GUIDs are written as quoted literals in the
                                                                                            ' hyphenated text form that SqlGuid.ToString
                                                                                            ' produces, and SQL Server converts that text to the
                                                                                            ' key columns' values.
                                                                                            StringaComando = StringaComando + "  values('" _
                                                                                            + SIDOrganizzazione.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDTipoPianoOperativo1.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDTipoPianoOperativo2.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDTipoPianoOperativo3.ToString() + "',"
                                                                                            ' Text values go through FormattaStringaPerQuerySQL
                                                                                            ' before being placed between quotes. GUIDs and
                                                                                            ' numbers are written as their ToString text.
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + FormattaStringaPerQuerySQL(DescrizioneBozzaPianoOperativo.ToString()) + "',"
                                                                                            ' NumeroRiga is written without quotes. A zero or
                                                                                            ' negative number goes in as it is, for example -2,
                                                                                            ' because the checks above do not reject such rows.
                                                                                            StringaComando = StringaComando + NumeroRiga.ToString() + ","
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + FormattaStringaPerQuerySQL(TitoloOperazione.ToString()) + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + FormattaStringaPerQuerySQL(NoteOperazione.ToString()) + "',"
                                                                                            ' TipoOperazione is written without quotes, as the
                                                                                            ' decimal digits of the byte.
                                                                                            StringaComando = StringaComando _
                                                                                            + TipoOperazione.ToString() + ","
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDTipoProblema1.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDTipoProblema2.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDTipoProblema3.ToString() + "',"
                                                                                            ' TipoOggettoSelezionato is written between quotes,
                                                                                            ' unlike TipoOperazione and the two usage codes,
                                                                                            ' which are written as bare digits.
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + TipoOggettoSelezionato.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDOggetto.ToString() + "',"
                                                                                            ' The contract usage code is written as bare digits
                                                                                            ' even when it matched no checked case.
                                                                                            StringaComando = StringaComando _
                                                                                            + TipoUtilizzoContratto.ToString() + ","
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDContratto.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDPriorità.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                            + SIDCopertura.ToString() + "',"
                                                                                            StringaComando = StringaComando _
                                                                                             + TipoUtilizzoGruppoSupporto.ToString() + ","
                                                                                            StringaComando = StringaComando + "'" _
                                                                                             + SIDTipoGruppoSupporto1.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                             + SIDTipoGruppoSupporto2.ToString() + "',"
                                                                                            StringaComando = StringaComando + "'" _
                                                                                             + SIDGruppoSupporto.ToString() + "')"
                                                                                            Comando = New SqlCommand(StringaComando, Connessione)
                                                                                            Comando.Transaction = TranConfigurazione
                                                                                            Try
                                                                                                ' An exception here is step 0013. Ritorno is set to
                                                                                                ' -1 at this point because the rollback branch after
                                                                                                ' the loop does not assign it.
                                                                                                Comando.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                Errore = True
                                                                                                Ritorno = -1
                                                                                                StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                                                                & "0013" & ")"
                                                                                                Pipe.Send(StringaErrore.ToString())
                                                                                            End Try
                                                                                            ' A failed insert ends the operation loop. A failure
                                                                                            ' in the jump loop ends it right after that loop.
                                                                                            If Errore = True Then
                                                                                                Exit For
                                                                                            End If
                                                                                            '
                                                                                            'Lettura delle goto dell'operazione
                                                                                            RigaXMLGoTo = RigaXMLOperazione.ChildNodes(0)
                                                                                            ' XmlNodeList returns Nothing for an index past its
                                                                                            ' end. An operation element with no child nodes
                                                                                            ' therefore has no jumps, and the loop moves
                                                                                            ' straight to the next operation.
                                                                                            If RigaXMLGoTo Is Nothing Then
                                                                                                Continue For
                                                                                            End If
                                                                                            ' Each child of that first node is one jump. An
                                                                                            ' operation's jumps are handled only after the
                                                                                            ' operation row itself has been inserted.
                                                                                            For Each ColonnaXMLRigaGoTo As XmlNode In RigaXMLGoTo.ChildNodes
                                                                                                ' Each jump element supplies a target row and up to
                                                                                                ' three solution-type levels.
                                                                                                ConfermaNumeroRigaGoTo = Funzioni_XML.RicercaInt32DaXMLObjectHeader(ColonnaXMLRigaGoTo, NumeroRigaGoToNormale, NumeroRigaGoTo)
                                                                                                ' The solution type has three nested levels. They
                                                                                                ' are checked below in order, each under the levels
                                                                                                ' above it.
                                                                                                ConfermaSIDTipoSoluzione1 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(ColonnaXMLRigaGoTo, SIDTipoSoluzione1Normale, SIDTipoSoluzione1)
                                                                                                ConfermaSIDTipoSoluzione2 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(ColonnaXMLRigaGoTo, SIDTipoSoluzione2Normale, SIDTipoSoluzione2)
                                                                                                ConfermaSIDTipoSoluzione3 = Funzioni_XML.RicercaGUIDDaXMLObjectHeader(ColonnaXMLRigaGoTo, SIDTipoSoluzione3Normale, SIDTipoSoluzione3)
                                                                                                '
                                                                                                If NumeroRiga = 0 Then
                                                                                                    ' When the owning operation has row number 0, the
                                                                                                    ' solution types of its jumps are stored as
                                                                                                    ' GUID_NULLO, and the solution checks below are
                                                                                                    ' skipped for them.
                                                                                                    SIDTipoSoluzione1 = GUID_NULLO
                                                                                                    SIDTipoSoluzione2 = GUID_NULLO
                                                                                                    SIDTipoSoluzione3 = GUID_NULLO
                                                                                                End If
                                                                                                ' Set before the checks, so after a failure this
                                                                                                ' output names the target row of the jump being
                                                                                                ' processed.
                                                                                                NumeroRigaGoToErrata = NumeroRigaGoTo
                                                                                                'Registrazione della riga di destinazione nella lista delle goto
                                                                                                RigaGoToTrovata = False
                                                                                                ' A target that matches an existing entry leaves that
                                                                                                ' entry as it is. A target not seen before is added
                                                                                                ' with False, and it stays unconfirmed unless an
                                                                                                ' operation with that number is read later in the loop.
                                                                                                For Each RigaGoTo As OperazioneGoTo In ListaGoTo
                                                                                                    ' Only the presence of the target is recorded here.
                                                                                                    ' A jump never confirms an entry; only an operation
                                                                                                    ' with the same positive row number does.
                                                                                                    If RigaGoTo.NumeroRiga = NumeroRigaGoTo Then
                                                                                                        RigaGoToTrovata = True
                                                                                                    End If
                                                                                                Next
                                                                                                ' Example: operation 1 jumps to 3 before operation 3
                                                                                                ' is read. The jump adds entry 3 unconfirmed,
                                                                                                ' operation 3 later confirms it, and the scan
                                                                                                ' passes. Without any operation 3 the scan returns
                                                                                                ' -254 with NumeroRigaErrata set to 3.
                                                                                                If RigaGoToTrovata = False Then
                                                                                                    ' A target of zero or below is registered too.
                                                                                                    ' Operations with such numbers never confirm
                                                                                                    ' entries, so any jump to row 0 ends the call with
                                                                                                    ' -254.
                                                                                                    RigaGoToCreata = New OperazioneGoTo(NumeroRigaGoTo, False)
                                                                                                    ListaGoTo.Add(RigaGoToCreata)
                                                                                                End If
                                                                                                'Controlli di esistenza e autorizzazione dei tipi soluzione
                                                                                                If SIDTipoSoluzione1 <> GUID_NULLO _
                                                                                                   And Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoSoluzione1(Connessione, TranConfigurazione, _
                                                                                                        SIDOrganizzazione, SIDTipoSoluzione1) Then
                                                                                                    ' Each solution level is checked only when its SID
                                                                                                    ' is not GUID_NULLO, with existence first and then
                                                                                                    ' authorization for the operation's problem types.
                                                                                                    ' Exit For here leaves only the jump loop. Errore
                                                                                                    ' stays True, so the operation loop stops at its
                                                                                                    ' next error test and the draft is rolled back.
                                                                                                    Errore = True
                                                                                                    Ritorno = -248
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' Authorization for a level is tested only after its
                                                                                                ' existence, so -251 means level 1 exists but the
                                                                                                ' helper returned False for this row's problem
                                                                                                ' types.
                                                                                                If SIDTipoSoluzione1 <> GUID_NULLO _
                                                                                                   And Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDTipoSoluzione1(Connessione, TranConfigurazione, _
                                                                                                        SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1) Then
                                                                                                    Errore = True
                                                                                                    Ritorno = -251
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' Level 2 is checked with level 1 as its parent. If
                                                                                                ' level 1 is GUID_NULLO while level 2 is not, level
                                                                                                ' 2 is still checked, with GUID_NULLO passed as the
                                                                                                ' parent.
                                                                                                If SIDTipoSoluzione2 <> GUID_NULLO _
                                                                                                   And Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoSoluzione2(Connessione, TranConfigurazione, _
                                                                                                        SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2) Then
                                                                                                    Errore = True
                                                                                                    Ritorno = -249
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' Gives -252 when level 2 exists but its
                                                                                                ' authorization helper returns False for the row's
                                                                                                ' problem types and level 1.
                                                                                                If SIDTipoSoluzione2 <> GUID_NULLO _
                                                                                                   And Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDTipoSoluzione2(Connessione, TranConfigurazione, _
                                                                                                        SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, SIDTipoSoluzione2) Then
                                                                                                    Errore = True
                                                                                                    Ritorno = -252
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' Level 3 is checked under levels 1 and 2 in the
                                                                                                ' same way, and it runs only when its own SID is not
                                                                                                ' GUID_NULLO.
                                                                                                If SIDTipoSoluzione3 <> GUID_NULLO _
                                                                                                   And Not AAA_Funzioni_Visual_Basic.Tran_OggettoEsistente_SIDTipoSoluzione3(Connessione, TranConfigurazione, _
                                                                                                        SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3) Then
                                                                                                    Errore = True
                                                                                                    Ritorno = -250
                                                                                                    Exit For
                                                                                                End If
                                                                                                ' Gives -253 when level 3 exists but its
                                                                                                ' authorization helper returns False. This is the
                                                                                                ' last check before the jump row is inserted.
                                                                                                If SIDTipoSoluzione3 <> GUID_NULLO _
                                                                                                   And Not AAA_Funzioni_Visual_Basic.Tran_OggettoAutorizzato_SIDTipoSoluzione3(Connessione, TranConfigurazione, _
                                                                                                        SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3) Then
                                                                                                    Errore = True
                                                                                                    Ritorno = -253
                                                                                                    Exit For
                                                                                                End If
                                                                                                'Inserimento dell'azione successiva
                                                                                                StringaComando = "insert into TipiPianoOperativoBozzeOperazioniAzioniSuccessive"
                                                                                                ' The jump row's key is the draft's five key values
                                                                                                ' plus the owning operation's row number. The three
                                                                                                ' solution SIDs and the target row follow.
                                                                                                StringaComando = StringaComando + "  (SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, SIDTipoPianoOperativo3,"
                                                                                                StringaComando = StringaComando + "  DescrizioneBozzaPianoOperativo, NumeroRigaOperazione,"
                                                                                                StringaComando = StringaComando + "  SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NumeroRigaGoTo)"
                                                                                                StringaComando = StringaComando + "  values('" _
                                                                                                + SIDOrganizzazione.ToString() + "',"
                                                                                                StringaComando = StringaComando + "'" _
                                                                                                + SIDTipoPianoOperativo1.ToString() + "',"
                                                                                                StringaComando = StringaComando + "'" _
                                                                                                + SIDTipoPianoOperativo2.ToString() + "',"
                                                                                                StringaComando = StringaComando + "'" _
                                                                                                + SIDTipoPianoOperativo3.ToString() + "',"
                                                                                                StringaComando = StringaComando + "'" _
                                                                                                + FormattaStringaPerQuerySQL(DescrizioneBozzaPianoOperativo.ToString()) + "',"
                                                                                                ' NumeroRigaOperazione is the row number of the
                                                                                                ' owning operation. NumeroRigaGoTo is the row the
                                                                                                ' jump leads to.
                                                                                                StringaComando = StringaComando + NumeroRiga.ToString() + ","
                                                                                                StringaComando = StringaComando + "'" _
                                                                                                + SIDTipoSoluzione1.ToString() + "',"
                                                                                                StringaComando = StringaComando + "'" _
                                                                                                + SIDTipoSoluzione2.ToString() + "',"
                                                                                                StringaComando = StringaComando + "'" _
                                                                                                + SIDTipoSoluzione3.ToString() + "',"
                                                                                                ' The target row number closes the values list,
                                                                                                ' written without quotes.
                                                                                                StringaComando = StringaComando + NumeroRigaGoTo.ToString() + ")"
                                                                                                Comando = New SqlCommand(StringaComando, Connessione)
                                                                                                Comando.Transaction = TranConfigurazione
                                                                                                Try
                                                                                                    ' An exception here is step 0014. Ritorno is set to
                                                                                                    ' -1 at this point for the same reason as at the
                                                                                                    ' operation insert.
                                                                                                    Comando.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    Errore = True
                                                                                                    Ritorno = -1
                                                                                                    StringaErrore = ex.Message & " (" & TipoProc.ToString() & " - " _
                                                                                                                    & "0014" & ")"
                                                                                                    Pipe.Send(StringaErrore.ToString())
                                                                                                End Try
                                                                                                If Errore = True Then
                                                                                                    ' Leaves only the jump loop. The test right after
                                                                                                    ' the jump loop then leaves the operation loop as
                                                                                                    ' well.
                                                                                                    Exit For
                                                                                                End If
                                                                                            Next 'ColonnaXMLRigaGoTo
                                                                                            If Errore = True Then
                                                                                                Exit For
                                                                                            End If
                                                                                        Next 'RigaXMLOperazione
                                                                                        '
                                                                                        'Verifica che tutte le righe di destinazione delle goto esistano
                                                                                        ErroreGoTo = False
                                                                                        ' The scan runs only when every row was written.
                                                                                        ' After an earlier failure the list may lack entries
                                                                                        ' that later rows would have added or confirmed.
                                                                                        If Errore = False Then
                                                                                        ' Scan after the loop: any entry still unconfirmed
                                                                                        ' produces -254. NumeroRigaErrata is overwritten
                                                                                        ' with the number of the last unconfirmed entry
                                                                                        ' found, so the caller sees one of the rows at
                                                                                        ' fault.
                                                                                        NumeroRigaGoToErrata = 0
                                                                                        ' Entries are visited in first-seen order. Example:
                                                                                        ' targets 7 and 9 both lack an operation and 9 was
                                                                                        ' seen later, so NumeroRigaErrata ends as 9, while
                                                                                        ' NumeroRigaGoToErrata stays 0.
                                                                                        For Each RigaGoTo As OperazioneGoTo In ListaGoTo
                                                                                            If RigaGoTo.SwOperazioneConfermata = False Then
                                                                                                ErroreGoTo = True
                                                                                                NumeroRigaErrata = RigaGoTo.NumeroRiga
                                                                                            End If
                                                                                        Next
                                                                                        If ErroreGoTo = True Then
                                                                                            ' Setting Errore sends the call to the rollback
                                                                                            ' branch below, which undoes the draft write, both
                                                                                            ' deletes and every row inserted.
                                                                                            Errore = True
                                                                                            Ritorno = -254
                                                                                        End If
                                                                                        End If
                                                                                        ' The commit happens only here, after every
                                                                                        ' operation, every jump and every target in
                                                                                        ' ListaGoTo has passed.
                                                                                        If Errore = False Then
                                                                                            '
                                                                                            TranConfigurazione.Commit()
                                                                                            ' OrAccodamento was set when the draft lookup chose
                                                                                            ' between update and insert, and it now selects
                                                                                            ' Ritorno 2 or 1.
                                                                                            If OrAccodamento = False Then
                                                                                                'Aggiornamento effettuato
                                                                                                Ritorno = 2
                                                                                            Else
                                                                                                'Inserimento effettuato
                                                                                                Ritorno = 1
                                                                                            End If
                                                                                        Else
                                                                                            ' This rollback follows a failure in the loops or a
                                                                                            ' -254. Ritorno already holds the code set where the
                                                                                            ' failure happened.
                                                                                            TranConfigurazione.Rollback()
                                                                                        End If
                                                                                        '
                                                                                    Else
                                                                                        'Errore nella cancellazione delle operazioni precedenti
                                                                                        TranConfigurazione.Rollback()
                                                                                        ' A caught exception while deleting old operation
                                                                                        ' rows ends with -1 and step 0012 in StringaErrore.
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    'Errore nella cancellazione delle azioni successive precedenti
                                                                                    TranConfigurazione.Rollback()
                                                                                    ' A caught exception while deleting old jump rows
                                                                                    ' ends with -1 and step 0011.
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                'Errore nell'inserimento o aggiornamento della bozza
                                                                                TranConfigurazione.Rollback()
                                                                                ' A caught exception while writing the draft itself
                                                                                ' ends with -1 and step 0010.
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            'Errore nella verifica dell'esistenza della bozza
                                                                            TranConfigurazione.Rollback()
                                                                            ' The draft lookup raised an exception, step 0009.
                                                                            ' Nothing has been written yet.
                                                                            Ritorno = -1
                                                                        End If
                                                                    Else
                                                                        'Tipo oggetto della bozza non valido
                                                                        TranConfigurazione.Rollback()
                                                                        ' TipoOggettoGruppoOggetti is outside 0 to 3.
                                                                        ' Example: 4 converts to an unnamed enum value,
                                                                        ' fails the range test and ends here before the
                                                                        ' draft is looked up.
                                                                        Ritorno = -236
                                                                    End If
                                                                Else
                                                                    'Tipo piano operativo non trovato
                                                                    TranConfigurazione.Rollback()
                                                                    ' No TipiPianoOperativo3 row matches the
                                                                    ' organization together with all three plan-type
                                                                    ' SIDs.
                                                                    Ritorno = -204
                                                                End If
                                                            Else
                                                                'Errore nella verifica dell'esistenza del tipo piano operativo
                                                                TranConfigurazione.Rollback()
                                                                ' The plan-type lookup raised an exception, step
                                                                ' 0008.
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            'Tipo piano operativo di sistema
                                                            TranConfigurazione.Rollback()
                                                            ' Level 1 of the plan type equals GUID_SISTEMA, and
                                                            ' the call is refused before any plan-type lookup
                                                            ' runs.
                                                            Ritorno = -7
                                                        End If
                                                    Else
                                                        'Server dell'organizzazione diverso dal server attuale
                                                        TranConfigurazione.Rollback()
                                                        ' HomeServer is neither blank nor equal to
                                                        ' @@servername. Example: HomeServer " srv1 " and
                                                        ' @@servername "SRV1" both become SRV1 and pass,
                                                        ' while "SRV2" ends here.
                                                        Ritorno = -6
                                                    End If
                                                Else
                                                    'Organizzazione non trovata
                                                    TranConfigurazione.Rollback()
                                                    ' Either no organization row was found, or the
                                                    ' parameter is GUID_NULLO.
                                                    Ritorno = -5
                                                End If
                                            Else
                                                'Errore nella lettura dell'organizzazione
                                                TranConfigurazione.Rollback()
                                                ' The organization lookup raised an exception, step
                                                ' 0007.
                                                Ritorno = -1
                                            End If
                                        Else
                                            'Server in aggiornamento
                                            TranConfigurazione.Rollback()
                                            ' The configuration reports an update in progress, or
                                            ' has no row.
                                            Ritorno = -4
                                        End If
                                    Else
                                        'Errore nella lettura della configurazione
                                        TranConfigurazione.Rollback()
                                        ' Reading Configurazione raised an exception, step 0006.
                                        Ritorno = -1
                                    End If
                                Else
                                    'Controllo della data non superato
                                    TranConfigurazione.Rollback()
                                    ' LX001 returned a value other than the expected reduced year.
                                    Ritorno = -3
                                End If
                            Else
                                'Errore nell'esecuzione della stored di controllo
                                TranConfigurazione.Rollback()
                                ' A caught exception from LX001 ends with -1 and step 0005.
                                Ritorno = -1
                            End If
                        Else
                            'Errore nella creazione del comando di controllo
                            TranConfigurazione.Rollback()
                            ' Creating the LX001 command raised an exception, step 0004.
                            Ritorno = -1
                        End If
                    Else
                        'Errore nella lettura del server e dell'utente attuali
                        TranConfigurazione.Rollback()
                        ' The identity query raised an exception, step 0003. The transaction had
                        ' just begun and nothing has been read.
                        Ritorno = -1
                    End If
                    Finally
                        ' Disposes the context connection on every path. That includes an
                        ' exception that no inner Catch handled, which leaves the procedure
                        ' through this Finally.
                        Connessione.Dispose()
                    End Try
                Else
                    'Caso del documento XML di input errato.
                    Ritorno = -1
                End If
            Else
                'Caso del documento XML di input errato.
                Ritorno = -1
            End If
        Else
            'Caso delle informazioni di descrizione bozza non impostate.
            Ritorno = -257
        End If
    End Sub
End Class

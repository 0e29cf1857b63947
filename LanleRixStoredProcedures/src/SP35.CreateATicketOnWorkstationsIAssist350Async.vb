Imports System.Data.SqlClient
Imports System.Xml
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

#Region " Variabili private per la gestione delle proprietà "

#End Region

#Region " Variabili private dinamiche "
#End Region

#Region " Routine della CLASSE "
    ''' -------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Questa è la routine di API che effettua la creazione di un nuovo Ticket, dal punto di vista di una Workstation, in modo 
    ''' asincrono (senza aspettare che l'operazione sia completata)
    ''' versione eseguita dal sistema centrale IAssist
    ''' </summary>
    ''' <remarks>
    ''' per default viene effettuato anche il reset del Servizio richiesto
    ''' </remarks>
    ''' <param name="NomeServer">nome dell'istanza di SQL Server su cui opera la procedura</param>
    ''' <param name="NomeDataBase">nome del DataBase su cui opera la procedura</param>
    ''' <param name="SwTestaDirittiEsecuzione">se attivo, verifica i diritti dell'operatore</param>
    ''' <param name="SIDOrganizzazione">identificativo dell'Organizzazione</param>
    ''' <param name="SIDTipoChiamata">identificativo della Tipologia di Chiamata (in accordo con l'Organizzazione)</param>
    ''' <param name="TipoOggetto">definisce il tipo di Oggetto, può essere sulla Tabella Utenze o sulla Tabella Riferimenti</param>
    ''' <param name="SIDOggetto">Attenzione: questo parametro non è più obbligatorio</param>
    ''' <param name="SIDPostazioneContatto">Attenzione: questo parametro non è più obbligatorio</param>
    ''' <param name="NomeContattoAlternativo">Attenzione: questo parametro non è più obbligatorio</param>
    ''' <param name="TelefonoContattoAlternativo">Attenzione: questo parametro non è più obbligatorio</param>
    ''' <param name="EMailContattoAlternativo">Attenzione: questo parametro non è più obbligatorio</param>
    ''' <param name="IndirizzoContattoAlternativo">Attenzione: questo parametro non è più obbligatorio</param>
    ''' <param name="NoteContattoAlternativo">Attenzione: questo parametro non è più obbligatorio</param>
    ''' <param name="SIDTipoProblema1">identificativo della prima gerarchia di Tipo di Problema (in accordo con l'Organizzazione)</param>
    ''' <param name="SIDTipoProblema2">identificativo della seconda gerarchia di Tipo di Problema (in accordo con l'Organizzazione)</param>
    ''' <param name="SIDTipoProblema3">identificativo della terza gerarchia di Tipo di Problema (in accordo con l'Organizzazione)</param>
    ''' <param name="TitoloProblema">titolo del problema/richiesta di supporto</param>
    ''' <param name="NoteProblema">descrizione volutamente non limitata nei caratteri</param>
    ''' <param name="SIDFornitoreSupporto">identificativo del Fornitore di Servizio (in accordo con l'Organizzazione)</param>
    ''' <param name="SIDContratto">identificativo del Contratto (in accordo con il Fornitore di Servizio)</param>
    ''' <param name="SIDCopertura">identificativo della Copertura (in accordo con il Fornitore di Servizio)</param>
    ''' <param name="SIDPriorità">identificativo della Priorità</param>
    ''' <param name="CodiceChiamataEsterna">codice della Chiamata di riferimento (se richiesto dal task)</param>
    ''' <param name="DataScadenzaAttività">data di scadenza richiesta (se serve all'interno del task)</param>
    ''' <param name="SIDTipoGruppoSupporto1">identificativo della prima gerarchia di Tipo Gruppo Risolvente</param>
    ''' <param name="SIDTipoGruppoSupporto2">identificativo della seconda gerarchia di Tipo Gruppo Risolvente</param>
    ''' <param name="SIDGruppoSupporto">identificativo del Gruppo Risolvente</param>
    ''' <param name="SIDFlag1">identificativo del Flag 1</param>
    ''' <param name="NoteFlag1">eventuali note per il Flag 1</param>
    ''' <param name="SIDFlag2">identificativo del Flag 2</param>
    ''' <param name="NoteFlag2">eventuali note per il Flag 2</param>
    ''' <param name="SIDFlag3">identificativo del Flag 3</param>
    ''' <param name="NoteFlag3">eventuali note per il Flag 3</param>
    ''' <param name="XMLCondivisioni">descrizione delle condivisioni da effettuare o effetuate dell'operatore che ha creato il Ticket</param>
    ''' <param name="XMLDocumenti">descrizione dei documenti relativi al Ticket</param>
    ''' -------------------------------------------------------------------------------------------------------------------------------
    Friend Sub SPCreateATicketOnWorkstationsIAssist350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid, ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TitoloProblema As String, ByVal NoteProblema As String, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid, ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFlag1 As Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As Guid, ByVal NoteFlag3 As String, ByVal XMLCondivisioni As XElement, ByVal XMLDocumenti As XElement)
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim StatusResult As IAsyncResult
        'lancio della routine
        Dim SPSistema As New SP(ConnectionTimeOut_internal)
        Dim ErroreConnessione As Boolean
        'impostazione del nome del comando
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnWorkstationsIAssist).NomeOggetto
        'inizializzazione delle variabili
        ErroreFunzione_internal = False
        ' StringaErrore is not reset here. Every path below overwrites it before the method
        ' returns.
        NumeroErrore_internal = 0
        'apertura della connessione ASINCRONA al DataBase
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            'apertura della connessione al DataBase
            ConnessioneSQL.Open()
        Catch ex As Exception
            'errore di apertura della connessione
            ErroreConnessione = True
            ' Only the message is stored here. ErroreFunzione is set in the final Else, and
            ' NumeroErrore stays 0 on this path.
            StringaErrore_internal = ex.Message
        End Try
        'controllo se non ci sono stati errori sulla connessione
        If Not ErroreConnessione Then
            Try
            'dichiarazione della stringa SQL
            StringaSQL_internal = "Select * from Sysobjects"
            'costruzione della stringa SQL
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' object_id gets a bracket-quoted dbo name, and any "]" is doubled so it stays
            ' inside the brackets. For example, the name ab]c becomes [dbo].[ab]]c]. Only
            ' objects in the dbo schema are found.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & Replace(NomeComando_internal, "]", "]]") & "]")
            Try
                'esecuzione della query
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                'memorizzazione della condizione di errore
                ErroreFunzione_internal = True
                ' If the query fails, TabellaSQL_internal is not read or closed, because the
                ' check below skips it.
                StringaErrore_internal = ex.Message
            End Try
            'controllo se non ci sono stati errori nei comandi precedenti
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any row in sysobjects means the procedure exists. This check works on
                    ' name only, not on the parameter list, so the names added below must
                    ' still match the procedure.
                    If .HasRows Then
                        'il comando è presente nel database
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        'il comando non c'è nel database
                        ErroreFunzione_internal = True
                        ' A procedure missing from the database is reported with the resource
                        ' text and NumeroErrore 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection. An open reader blocks further commands on that connection
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With
            End If
            'controllo se non ci sono stati errori sull'esistenza del comando
            If Not ErroreFunzione_internal Then
                Try
                    'preparazione del comando
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    'errore nella preparazione del comando
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                'controllo se non ci sono stati errori sull'esistenza del comando
                If Not ErroreFunzione_internal Then
                    With ComandoSQL
                        'parametri specifici del comando
                        '@Ritorno
                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' This is an output-only value. The 0 is replaced by what the
                        ' procedure returns.
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        '@StringaErrore
                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' An NVarChar output parameter needs an explicit Size. Without it, the
                        ' size is inferred from the empty value and the command fails. Text
                        ' longer than 4000 characters returned by the procedure is cut.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        '@SwTestaDirittiEsecuzione
                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        '@SIDOrganizzazione
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        '@SIDTipoChiamata
                        NomeParametroSQL_internal = "@SIDTipoChiamata"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                        '@O_AnnoRiferimento
                        NomeParametroSQL_internal = "@O_AnnoRiferimento"
                        ' The year value is returned as a SmallInt and widened into
                        ' AnnoRiferimento_internal.
                        TipoParametroSQL_internal = SqlDbType.SmallInt
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                        '@O_NumeroChiamata
                        NomeParametroSQL_internal = "@O_NumeroChiamata"
                        TipoParametroSQL_internal = SqlDbType.Int
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

                        '@TipoOggetto
                        NomeParametroSQL_internal = "@TipoOggetto"
                        TipoParametroSQL_internal = SqlDbType.TinyInt
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' @TipoOggetto is a TinyInt, so the enum value must fit 0..255. CByte
                        ' throws OverflowException outside that range, and this line is
                        ' outside any Catch.
                        .Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

                        '@SIDOggetto
                        NomeParametroSQL_internal = "@SIDOggetto"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDOggetto

                        '@SIDPostazioneContatto
                        NomeParametroSQL_internal = "@SIDPostazioneContatto"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

                        '@NomeContattoAlternativo
                        NomeParametroSQL_internal = "@NomeContattoAlternativo"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' A Nothing string leaves Value unset, so SqlClient does not send the
                        ' parameter and the procedure's own default applies. This is how the
                        ' optional contact fields can be omitted. If the procedure declares no
                        ' default, the call fails.
                        .Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

                        '@TelefonoContattoAlternativo
                        NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                        ' VarChar, not NVarChar. Characters outside the database code page may
                        ' not be stored as sent.
                        TipoParametroSQL_internal = SqlDbType.VarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

                        '@EMailContattoAlternativo
                        NomeParametroSQL_internal = "@EMailContattoAlternativo"
                        TipoParametroSQL_internal = SqlDbType.VarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo

                        '@IndirizzoContattoAlternativo
                        NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

                        '@NoteContattoAlternativo
                        NomeParametroSQL_internal = "@NoteContattoAlternativo"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

                        '@SIDTipoProblema1
                        NomeParametroSQL_internal = "@SIDTipoProblema1"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                        '@SIDTipoProblema2
                        NomeParametroSQL_internal = "@SIDTipoProblema2"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                        '@SIDTipoProblema3
                        NomeParametroSQL_internal = "@SIDTipoProblema3"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                        '@TitoloProblema
                        NomeParametroSQL_internal = "@TitoloProblema"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = TitoloProblema

                        '@NoteProblema
                        NomeParametroSQL_internal = "@NoteProblema"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NoteProblema

                        '@SIDFornitoreSupporto
                        NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                        '@SIDContratto
                        NomeParametroSQL_internal = "@SIDContratto"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDContratto

                        '@SIDCopertura
                        NomeParametroSQL_internal = "@SIDCopertura"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                        '@SIDPriorità
                        NomeParametroSQL_internal = "@SIDPriorità"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDPriorità

                        '@CodiceChiamataEsterna
                        NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                        '@DataScadenzaAttività
                        NomeParametroSQL_internal = "@DataScadenzaAttività"
                        TipoParametroSQL_internal = SqlDbType.DateTime
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' SqlDbType.DateTime only accepts dates within the SQL datetime range.
                        ' An out-of-range value, such as an unset Date, is rejected when the
                        ' command is executed.
                        .Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

                        '@SIDTipoGruppoSupporto1
                        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                        '@SIDTipoGruppoSupporto2
                        NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                        '@SIDGruppoSupporto
                        NomeParametroSQL_internal = "@SIDGruppoSupporto"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                        '@SIDFlag1
                        NomeParametroSQL_internal = "@SIDFlag1"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDFlag1

                        '@NoteFlag1
                        NomeParametroSQL_internal = "@NoteFlag1"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NoteFlag1

                        '@SIDFlag2
                        NomeParametroSQL_internal = "@SIDFlag2"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDFlag2

                        '@NoteFlag2
                        NomeParametroSQL_internal = "@NoteFlag2"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NoteFlag2

                        '@SIDFlag3
                        NomeParametroSQL_internal = "@SIDFlag3"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = SIDFlag3

                        '@NoteFlag3
                        NomeParametroSQL_internal = "@NoteFlag3"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = NoteFlag3

                        '@XMLCondivisioni
                        NomeParametroSQL_internal = "@XMLCondivisioni"
                        TipoParametroSQL_internal = SqlDbType.Xml
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
                        ' after the Finally below has closed the connection.
                        .Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString

                        '@XMLDocumenti
                        NomeParametroSQL_internal = "@XMLDocumenti"
                        TipoParametroSQL_internal = SqlDbType.Xml
                        ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        .Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString

                        ' BeginExecuteNonQuery returns without waiting. Completion is awaited
                        ' by SPSistema.AttendiRitardoQueryAsincrona using
                        ' AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal.
                        Try
                            'esecuzione del comando di aggiornamento in modo ASINCRONO
                            StatusResult = .BeginExecuteNonQuery
                        Catch ex As Exception
                            'errore nella preparazione
                            ErroreFunzione_internal = True
                            ' The same 1001 is used when End fails, so the number alone does
                            ' not show which of the two steps failed.
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                    End With
                    'controllo se non ci sono stati errori nelle chiamate precedenti
                    If Not ErroreFunzione_internal Then
                        'controllo del ritorno del comando Asincrono
                        If SPSistema.AttendiRitardoQueryAsincrona(StatusResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            'la query ha dato esito positivo
                            With ComandoSQL
                                ' The output parameters, @Ritorno included, are filled only
                                ' after EndExecuteNonQuery returns, so no value may be read
                                ' before this call. It must get the same IAsyncResult returned
                                ' by BeginExecuteNonQuery, and it rethrows any error raised
                                ' inside the procedure.
                                Try
                                    'COMANDO DI END
                                    .EndExecuteNonQuery(StatusResult)
                                Catch ex As Exception
                                    'errore nella preparazione
                                    ErroreFunzione_internal = True
                                    NumeroErrore_internal = 1001
                                    StringaErrore_internal = ex.Message
                                End Try
                                'controllo se non ci sono stati errori nelle chiamate precedenti
                                If Not ErroreFunzione_internal Then
                                    Try
                                        ' A DBNull output fails the conversion to String, and
                                        ' the Catch clears the text.
                                        StringaErrore_internal = .Parameters("@StringaErrore").Value
                                    Catch ex As Exception
                                        StringaErrore_internal = ""
                                    End Try
                                    Try
                                        ' Value is an Object. A DBNull or a non-numeric value
                                        ' fails the implicit conversion to Integer and is
                                        ' handled by the Catch.
                                        NumeroErrore_internal = .Parameters("@Ritorno").Value
                                    Catch ex As Exception
                                        ' -1 makes the branch below keep the exception message
                                        ' instead of translating the code.
                                        NumeroErrore_internal = -1
                                        StringaErrore_internal = ex.Message
                                    End Try
                                    '@Ritorno = 0  - OK, completata con successo
                                    '@Ritorno > 0  - OK, completata con successo ma di seguito riporto la descrizione delle anomalie riscontrate nella costruzione del flusso
                                    '@Ritorno = -1 - KO, riscontrato errore non riconducibile ad alcuni dei casi sottostanti
                                    '@Ritorno = -2 - KO, la connessione al database non è disponibile
                                    '@Ritorno = 1  - KO, mancata autorizzazione ad effettuare l'operazione da parte dell'utente connesso
                                    '@Ritorno = 19 KO, mancato inserimento del Ticket per una anomalia generica nella costruzione del flusso
                                    '@Ritorno = 20 KO, mancato invio di tutte le email di autorizzazione
                                    '@Ritorno = 21 KO, mancato invio di tutte le email verso agli operatori previsti a sistema centrale
                                    If NumeroErrore_internal > 0 Then
                                        'l'errore, in caso, è stato tradotto con successo
                                        ErroreFunzione_internal = False
                                    Else
                                        'ci sono stati problemi nella traduzione del codice di errore
                                        ErroreFunzione_internal = True
                                    End If
                                    'controllo se ci sono stati errori sul parametro File Degli Errori
                                    If NumeroErrore_internal > 0 Then
                                        'lettura dei valori di ritorno dalla chiamata della stored procedure
                                        Try
                                            ' When the output cannot be read, the current value
                                            ' of the AnnoRiferimento member is kept.
                                            ' @O_AnnoRiferimento is a SmallInt.
                                            AnnoRiferimento_internal = .Parameters("@O_AnnoRiferimento").Value
                                        Catch ex As Exception
                                            AnnoRiferimento_internal = AnnoRiferimento
                                        End Try
                                        Try
                                            ' @O_NumeroChiamata is an Int stored in a Long. On
                                            ' failure, the current value of the NumeroChiamata
                                            ' member is kept.
                                            NumeroChiamata_internal = .Parameters("@O_NumeroChiamata").Value
                                        Catch ex As Exception
                                            NumeroChiamata_internal = NumeroChiamata
                                        End Try
                                        'modifiche alla stringa di errore esplicativa
                                        If NumeroErrore_internal <> 20 Then
                                            ' The code is built from the type code, the number
                                            ' and the year value. For example, a type code INC
                                            ' with NumeroChiamata 57 gives "INC-57-" followed by
                                            ' AnnoRiferimento and a full stop.
                                            ' LeggiDatiTicket_CodiceTipoChiamata350 is called
                                            ' while ConnessioneSQL is still open.
                                            StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & NumeroChiamata_internal & "-" & AnnoRiferimento_internal & "."
                                        Else
                                            StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" & NumeroChiamata_internal & "-" & AnnoRiferimento_internal & " " & My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                                        End If
                                    Else
                                        ' Here NumeroErrore is zero or negative. -1 and -2
                                        ' keep the text already in StringaErrore: the
                                        ' procedure's own string, or the exception message
                                        ' stored when reading @Ritorno failed. Any other
                                        ' value, zero included, is replaced by the translation
                                        ' for this command name.
                                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                            'traduzione dell'errore secondo il linguaggio del programma chiamante
                                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                        End If
                                    End If
                                End If
                            End With
                        Else
                            'errore di query (scaduto il tempo massimo) 
                            SPSistema.AnnullaQueryAsincrona(ComandoSQL, StatusResult)
                            ErroreFunzione_internal = True
                            'raggruppamento degli errori nell'intervallo -1000..-1999
                            NumeroErrore_internal = -1002
                            ' On timeout the call is cancelled, and no output
                            ' parameter is read. AnnoRiferimento_internal and
                            ' NumeroChiamata_internal keep their previous values.
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            'chiusura della connessione al DataBase
            Finally
                ConnessioneSQL.Close()
            End Try
        Else
            'errore di connessione al database
            ErroreFunzione_internal = True
        End If
    End Sub
#End Region

End Class

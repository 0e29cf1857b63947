' Updates one record through a stored procedure run asynchronously, and reports the outcome only
' through the instance fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which callers read once the call returns. Control runs in a fixed order:
' open a connection, check in sysobjects that the procedure exists in this database, bind every
' argument to a same-named SQL parameter, start the command with BeginExecuteNonQuery, wait on it
' through the helper object, then read the @Ritorno and @StringaErrore output parameters. Each
' stage runs only if no earlier stage set the error flag, so the first failure's code and message
' are the ones left behind. Success requires a positive @Ritorno value.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports LanleRix.StoredProcedures.Schema35
Imports LanleRix.StoredProcedures.CodiciErrore35
Imports LanleRix.StoredProcedures.Enumerazioni35
Imports LanleRix.StoredProcedures.Costanti35

Partial Public Class SP35


    ''' <summary>
    ''' Each argument goes to the SQL parameter of the same name with an @ prefix, in the order
    ''' declared here, so adding or renaming an argument needs a matching parameter block below and
    ''' a matching parameter in the procedure.
    ''' </summary>
    Friend Sub SPChiamataModifica350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                           ByVal SIDOrganizzazione As System.Guid, _
                                           ByVal SIDTipoChiamata As System.Guid, _
                                           ByVal AnnoRiferimento As Short, _
                                           ByVal NumeroChiamata As Integer, ByVal TipoOggetto As TipoOggettoChiamata, _
                                           ByVal SIDOggetto As System.Guid, ByVal SIDPostazioneContatto As System.Guid, ByVal NomeContattoAlternativo As String, _
                                           ByVal TelefonoContattoAlternativo As String, ByVal EMailContattoAlternativo As String, _
                                           ByVal IndirizzoContattoAlternativo As String, ByVal NoteContattoAlternativo As String, _
                                           ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, _
                                           ByVal TitoloProblema As String, ByVal NoteProblema As String, _
                                           ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDPriorità As System.Guid, _
                                           ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As DateTime, ByVal PercentualeCompletamento As Decimal, _
                                           ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, _
                                           ByVal SIDFlag1 As System.Guid, ByVal NoteFlag1 As String, _
                                           ByVal SIDFlag2 As System.Guid, ByVal NoteFlag2 As String, _
                                           ByVal SIDFlag3 As System.Guid, ByVal NoteFlag3 As String, _
                                           ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' Dichiara la variabile di connessione SQL.
        Dim Connessione As SqlConnection
        ' Used twice: first for the sysobjects query, then replaced by the stored procedure
        ' command on the same connection.
        Dim Comando As SqlCommand       ' Dichiara il Comando da inviare a SQL.

        ' Kept separate from ErroreFunzione_internal because an open failure skips all work and is
        ' only turned into the error flag in the final Else branch.
        Dim ErroreConnessioneDataBase As Boolean   ' Variabile per gestire gli errori di apertura del DB.
        ' Used only to wait for the asynchronous call and, on timeout, to cancel it.
        Dim DLL As New SP(ConnectionTimeOut_internal) ' possibilita' di passare timeout
        ' Filled by BeginExecuteNonQuery and then handed to the wait, to EndExecuteNonQuery and to
        ' the cancel call, which must all receive this same handle.
        Dim Risultato As IAsyncResult 'Variabile per contenere il risultato dei comandi asincroni
        ' inizializza la variabile diagnostica
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModifica).NomeOggetto

        ' Inizializza la variabile per la gestione degli errori di ritorno dalla funzione.
        Me.ErroreFunzione_internal = False
        ' Resets the results of any earlier call on this instance, so a stale code or flag from a
        ' previous run cannot survive a call that succeeds.
        Me.NumeroErrore_internal = 0

        ' **************************************************************
        ' * Apre il database.                                          *
        ' **************************************************************
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' Any exception from Open is caught here. Only its message is kept, and
        ' NumeroErrore_internal stays 0 for this case.
        ErroreConnessioneDataBase = False

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessioneDataBase = True
            Me.StringaErrore_internal = Errore.Message
        End Try

        ' All database work, and the Close at the end of this branch, depend on the connection
        ' having opened.
        If Not ErroreConnessioneDataBase Then
            ' ********************************************************
            ' * Verifica se la procedura è disponibile in questa      *
            ' * versione                                             *
            ' ********************************************************
            ' Imposta la stringa SQL da inviare al DB
            Me.StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the query returns no rows when the
            ' procedure is missing. The name goes in as a parameter instead of being joined into
            ' the SQL text.
            Me.StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(Me.StringaSQL_internal, Connessione) ' Crea il comando sequenziale di lettura
            ' The name is schema-qualified and bracketed; for a command name X the value sent is
            ' [dbo].[X].
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader is kept in a field and must be closed before the next command runs on
                ' this connection, because a connection without multiple active result sets allows
                ' only one open reader.
                Me.TabellaSQL_internal = Comando.ExecuteReader ' Esegue il comando
            Catch Errore As Exception
                Me.ErroreFunzione_internal = True
                Me.StringaErrore_internal = Errore.Message
            End Try

            ' If the query threw, the reader was never assigned, so it is neither read nor closed
            ' here.
            If Not Me.ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any row means the object exists; the row contents are never read.
                    If .HasRows Then
                        ' La procedura è disponibile
                        Me.StringaErrore_internal = ""
                        ' Clears the flag and message explicitly so a procedure that exists always
                        ' leads on to the parameter setup below.
                        Me.ErroreFunzione_internal = False
                    Else
                        ' Procedura non disponibile
                        Me.ErroreFunzione_internal = True
                        ' A missing procedure is reported with a resource message, while
                        ' NumeroErrore_internal stays 0.
                        Me.StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here, on both branches, frees the connection for the stored
                    ' procedure command that follows.
                    .Close() ' Chiude il comando sequenziale
                End With
            End If
            ' ***********************************************************
            ' * Fine verifica se la procedura è disponibile in questa    *
            ' * versione                                              *
            ' ***********************************************************


            If Not Me.ErroreFunzione_internal Then
                ' *****************************************************
                ' * Inizializza la struttura del comando da inviare   *
                ' * al database.                                      *
                ' *****************************************************
                Try
                    ' With CommandType StoredProcedure, the command text is treated as the
                    ' procedure name and the parameters below are passed to it by name.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ' The message of any failure in creating the command is kept, and the code
                    ' stays 0.
                    Me.ErroreFunzione_internal = True
                    Me.StringaErrore_internal = Errore.Message
                End Try

                ' The Me.NomeParametroSQL_internal, TipoParametroSQL_internal and
                ' ParametroSQL_internal fields are reused as scratch for every parameter, so after
                ' this block they describe only the last one, @SwPublic.
                If Not Me.ErroreFunzione_internal Then
                    ' *************************************************
                    ' * Parametro di ritorno dalla stored procedures  *
                    ' *************************************************
                    Me.NomeParametroSQL_internal = "@Ritorno"
                    Me.TipoParametroSQL_internal = SqlDbType.Int
                    ' Output Int that the procedure fills with its result code; the 0 set here is
                    ' only the value sent in.
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Me.ParametroSQL_internal.Value = 0
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    Me.NomeParametroSQL_internal = "@StringaErrore"              ' Stringa di Errore
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' Variable-length output parameters need an explicit Size, or SqlClient
                    ' rejects the command; 4000 is the largest non-max NVarChar length.
                    Me.ParametroSQL_internal.Size = 4000 ' Dimensione del parametro
                    Me.ParametroSQL_internal.Value = ""
                    ' After execution this holds the procedure's own message, read back below.
                    Me.ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' *************************************************
                    ' * Parametri di imput                            *
                    ' *************************************************
                    ' PERSONALIZZATO CON TESTADIRITTIESECUZIONE
                    Me.NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The value is set through the collection by name; this reaches the same
                    ' object that ParametroSQL_internal holds.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    Me.NomeParametroSQL_internal = "@SIDOrganizzazione"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDOrganizzazione

                    Me.NomeParametroSQL_internal = "@SIDTipoChiamata"          ' Nome SQL
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier           ' Tipo SQL
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDTipoChiamata

                    Me.NomeParametroSQL_internal = "@AnnoRiferimento"               ' Nome SQL
                    Me.TipoParametroSQL_internal = SqlDbType.SmallInt             ' Tipo SQL
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal) ' Aggiunge il parametro
                    ' Input is already the default direction, so only these two blocks set it, and
                    ' the others behave the same.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = AnnoRiferimento

                    Me.NomeParametroSQL_internal = "@NumeroChiamata"               ' Nome SQL
                    Me.TipoParametroSQL_internal = SqlDbType.Int             ' Tipo SQL
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal) ' Aggiunge il parametro
                    Comando.Parameters(Me.NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NumeroChiamata

                    ' PERSONALIZZATO CON SIDODGetto
                    ' PERSONALIZZATO TRASFORMATA IN BYTE
                    Me.NomeParametroSQL_internal = "@TipoOggetto"
                    Me.TipoParametroSQL_internal = SqlDbType.TinyInt
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' The enumeration's numeric value is sent as TinyInt, so it must fit the 0 to
                    ' 255 range.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = CType(TipoOggetto, Byte)

                    Me.NomeParametroSQL_internal = "@SIDOggetto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDOggetto
                    ' FINE PERSONALIZZAZIONE

                    Me.NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    Me.TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SIDPostazioneContatto

                    Me.NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' String parameters have no Size, so SqlClient derives it from each value. A
                    ' parameter whose Value is Nothing is not sent at all, so a Nothing argument
                    ' leaves the procedure to use its own default or fail for a missing parameter.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = NomeContattoAlternativo

                    Me.NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                    Me.TipoParametroSQL_internal = SqlDbType.VarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' This field and the e-mail field are sent as VarChar, not NVarChar, so their
                    ' text is converted to the server's non-Unicode code page.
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
                    Me.TipoParametroSQL_internal = SqlDbType.DateTime
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' SqlDbType.DateTime only accepts dates from 1753 onward. An earlier value
                    ' such as DateTime.MinValue throws when the command starts, which the catch
                    ' around BeginExecuteNonQuery reports as code 1001.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = DataScadenzaAttività

                    Me.NomeParametroSQL_internal = "@PercentualeCompletamento"
                    Me.TipoParametroSQL_internal = SqlDbType.Decimal
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' No precision or scale is set, so they are inferred from the Decimal value
                    ' passed in.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = PercentualeCompletamento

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

                    Me.NomeParametroSQL_internal = "@TestoWorkinfo"
                    Me.TipoParametroSQL_internal = SqlDbType.NVarChar
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = TestoWorkinfo

                    Me.NomeParametroSQL_internal = "@SwPublic"
                    Me.TipoParametroSQL_internal = SqlDbType.Bit
                    Me.ParametroSQL_internal = Comando.Parameters.Add(Me.NomeParametroSQL_internal, Me.TipoParametroSQL_internal)
                    ' @SwPublic is the last of the input parameters, which together with the two
                    ' outputs make up the full list the procedure receives.
                    Comando.Parameters(Me.NomeParametroSQL_internal).Value = SwPublic
                    ' ******************************************************
                    ' * Fine parametri dell'interrogazione                 *
                    ' ******************************************************

                    ' Lancia la procedura asincrona
                    Try
                        ' Only starts the command. A failure at start, including a rejected
                        ' parameter value, is recorded as code 1001 with the exception message.
                        Risultato = Comando.BeginExecuteNonQuery()
                    Catch ErroreRisultato As Exception
                        Me.ErroreFunzione_internal = True
                        ' The same code 1001 is used when starting the command fails and when
                        ' completing it fails, so the two cases differ only in the message.
                        Me.NumeroErrore_internal = 1001
                        Me.StringaErrore_internal = ErroreRisultato.Message
                    End Try

                    ' A True result from the wait leads to EndExecuteNonQuery, and a False result
                    ' to the timeout branch below. Both timeout values come from instance fields.
                    If Not Me.ErroreFunzione_internal Then
                        ' **************************************************
                        ' * Attende che la query sia terminata             *
                        ' **************************************************
                        If DLL.AttendiRitardoQueryAsincrona(Risultato, Me.AsyncQueryTimeOut_internal, Me.SleepThreadTimeOut_internal) Then
                            ' la query è terminata entro i limiti di tempo
                            Try
                                ' Completes the call and raises any server-side error, such as a
                                ' failure raised inside the procedure. Output parameter values are
                                ' read only after this returns.
                                Comando.EndExecuteNonQuery(Risultato)
                            Catch ErroreRisultato As Exception
                                Me.ErroreFunzione_internal = True
                                ' Server errors surface here, so they also end up as code 1001.
                                Me.NumeroErrore_internal = 1001
                                Me.StringaErrore_internal = ErroreRisultato.Message
                            End Try

                            ' Results are read only when the command finished without an
                            ' exception.
                            If Not Me.ErroreFunzione_internal Then
                                ' *************************************************
                                ' * legge i valori ritornati dalla procedura      *
                                ' * valori di ritorno della query asincrona      *
                                ' *************************************************

                                Try
                                    ' If @Ritorno comes back NULL the conversion throws, and the
                                    ' code becomes -1 with the conversion message.
                                    Me.NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                                Catch Errore As Exception
                                    ' This message is overwritten by the next step whenever
                                    ' @StringaErrore can be read.
                                    Me.NumeroErrore_internal = -1
                                    Me.StringaErrore_internal = Errore.Message
                                End Try

                                Try
                                    ' The procedure's text replaces any earlier message. If the
                                    ' conversion throws, for example when the value is NULL, the
                                    ' message becomes empty instead.
                                    Me.StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                                Catch Errore As Exception
                                    Me.StringaErrore_internal = ""
                                End Try

                                ' Only a positive return code counts as success: a return of 1
                                ' clears the flag, while 0 or any negative value sets it.
                                If Me.NumeroErrore_internal > 0 Then
                                    ' Non ci sono stati problemi
                                    Me.ErroreFunzione_internal = False
                                Else
                                    ' Si sono verificati dei problemi
                                    Me.ErroreFunzione_internal = True
                                    ' For -1 and -2 the message from @StringaErrore, or from the
                                    ' failed conversion, is kept. Every other non-positive code,
                                    ' such as 0 or -5, gets its text from
                                    ' StringaDescrizioneErrore35 for this command name.
                                    If Not (Me.NumeroErrore_internal = -1) And Not (Me.NumeroErrore_internal = -2) Then
                                        ' The integer is cast to the CodiciErrore35 enumeration,
                                        ' so a code with no named member is still passed on as its
                                        ' number.
                                        Me.StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(Me.NomeComando_internal, CType(Me.NumeroErrore_internal, CodiciErrore35))
                                    End If
                                End If
                            End If

                        Else
                            ' The command is cancelled before the timeout is reported, so it does
                            ' not keep running on the connection that is closed just after.
                            DLL.AnnullaQueryAsincrona(Comando, Risultato)
                            ' è andato in timeout quindi segnala il problema
                            Me.ErroreFunzione_internal = True
                            ' A negative code separates a timeout from the 1001 used for start and
                            ' completion failures.
                            Me.NumeroErrore_internal = -1002
                            Me.StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Reached on every path once the connection opened, because no branch inside exits
            ' early, so this Close runs whether the procedure succeeded, failed or timed out.
            Connessione.Close() ' chiude la connessione all'interno
        Else
            ' Turns the open failure into the error flag. The message was set when Open threw, and
            ' the code stays 0.
            Me.ErroreFunzione_internal = True
        End If

    End Sub

End Class

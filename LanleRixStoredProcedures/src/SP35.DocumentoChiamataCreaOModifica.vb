' Calls the database procedure that creates or updates a document attached to a call, either as a
' blocking call or by starting the command asynchronously and waiting on it. Both methods follow
' the same steps in order. They look up the procedure name in Schema_internal, open a connection,
' and check in sysobjects that the procedure exists. They then bind two output and eleven input
' parameters and read back @Ritorno and @StringaErrore. Neither method returns a value. The
' outcome is left in the shared fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, and the name, SQL text, reader and parameter fields are also shared, so
' two calls running at once on one instance overwrite each other's state.
Imports LanleRix.Utility
Imports LanleRix.Security
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class SP35

#Region "Dichiarazione delle variabili private della classe"

    '*******************************************
    'Dichiarazione delle variabili private
    '*******************************************

#End Region

    ''' <summary>
    '''     Procedura di creazione o modifica del Documento associato ad una chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome dell'istanza SSQL a cui collegarsi</param>
    ''' <param name="NomeDataBase">Nome del database da utilizzare</param>
    ''' <param name="SwTestaDirittiEsecuzione"> Se uguale a zero non viene effettuato il controllo dei diritti di 
    '''         esecuzione della procedura.
    '''         Qualsiasi altro valore, positivo o negativo, comporta l'esecuzione del controllo.
    ''' </param>
    ''' <param name="SIDOrganizzazione">Organizzazione nell'ambito della quale opera l'utente.</param>
    ''' <param name="SIDTipoChiamata">TipoChiamata dell'chiamata a cui associare il documento.</param>
    ''' <param name="AnnoRiferimento">Anno Riferimento della chiamata a cui associare il documento.</param>
    ''' <param name="NumeroChiamata">Numero della chiamata a cui associare il documento.</param>
    ''' <param name="SIDDocumento">Identificativo del Documento associato alla chiamata. 
    '''         Se assente il tipo Documento verrà creato, altrimenti verrà aggiornato.</param>
    ''' <param name="NomeDocumento">Nome del Documento associato alla chiamata.</param>
    ''' <param name="IsLink">Indica se si tratta di un Documento Esterno (un link a un documento non residente in LanleRix) o meno.</param>
    ''' <param name="ImageDocumento">File binario contenente il Documento da salvare o aggiornare.</param>
    ''' <param name="TestoWorkinfo">WorkInfo associato al Documento.</param>
    ''' <param name="SwPublic">Indica se il documento è visibile o meno al Cliente in CRM.</param>
    Friend Sub SPDocumentoChiamataCreaOModifica350( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal SwTestaDirittiEsecuzione As Boolean, _
        ByVal SIDOrganizzazione As System.Guid, _
        ByVal SIDTipoChiamata As System.Guid, _
        ByVal AnnoRiferimento As Short, _
        ByVal NumeroChiamata As Integer, _
        ByVal SIDDocumento As System.Guid, _
        ByVal NomeDocumento As String, _
        ByVal IsLink As Boolean, _
        ByVal ImageDocumento As Byte(), _
        ByVal TestoWorkinfo As String, _
        ByVal SwPublic As Boolean _
      )

        '*******************************************
        'Dichiarazione delle variabili locali
        '*******************************************
        Dim CN As System.Data.SqlClient.SqlConnection
        ' CMD is used twice on the same connection: first for the sysobjects lookup, then it is
        ' replaced by the stored-procedure command.
        Dim CMD As System.Data.SqlClient.SqlCommand
        ' True only when CN.Open fails. All database work is then skipped and the final Else sets
        ' the error flag, leaving NumeroErrore_internal at 0 and the Open exception text in
        ' StringaErrore_internal.
        Dim ErroreChiusuraConnessione As Boolean

        '*******************************************
        'Ipotesi ottimistica
        '*******************************************
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoChiamataCreaOModifica).NomeOggetto
        ' The flag and code are reset so that a failure from an earlier call on this instance does
        ' not carry over. StringaErrore_internal is not reset here because every path below
        ' assigns it.
        ErroreFunzione_internal = False
        ' Zero is only a starting value. After a completed call it holds the @Ritorno code, 1001
        ' for an execution exception, or -1 when the code cannot be read.
        NumeroErrore_internal = 0

        '*******************************************
        'Apertura della connessione SQL
        '*******************************************
        CN = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is caught rather than thrown, so the caller learns of it only through the
        ' shared error fields.
        Try
            CN.Open()
        Catch Ecc As Exception
            ' This flag, not ErroreFunzione_internal, guards everything that follows, because
            ' ErroreFunzione_internal is set only in the final Else.
            ErroreChiusuraConnessione = True
            StringaErrore_internal = Ecc.Message
        End Try
        If Not ErroreChiusuraConnessione Then

            '*******************************************
            'Verifica della disponibilita' della procedura
            '*******************************************
            StringaSQL_internal = "Select * from Sysobjects"
            ' The name goes to object_id as a bound parameter, not as part of the SQL text.
            ' Because of the [dbo].[...] wrapping, only a procedure in the dbo schema is found.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            CMD = New SqlCommand(StringaSQL_internal, CN)
            ' For a resolved name N the bound value is [dbo].[N]. If no such object exists,
            ' object_id returns NULL, no row matches, and the call ends with the not-available
            ' message instead of a failing procedure call.
            CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = CMD.ExecuteReader()
            Catch Ecc As Exception
                ' If the lookup query itself fails, its exception text is kept and the procedure
                ' is never called, and NumeroErrore_internal stays 0.
                ErroreFunzione_internal = True
                StringaErrore_internal = Ecc.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any returned row counts as present; the row's columns are not inspected.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' An absent procedure is reported with the resource message and code 0,
                        ' and no description lookup is made for it.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs, because a
                    ' SqlConnection without multiple active result sets allows only one open
                    ' reader at a time.
                    .Close()
                End With
            End If

            '*********************************************************************
            'Creazione della funzione e definizione dei parametri di interfaccia
            '*********************************************************************
            If Not ErroreFunzione_internal Then
                Try
                    ' The command text is the same NomeComando_internal that the existence check
                    ' just confirmed, so both steps target the same object.
                    CMD = New SqlCommand(NomeComando_internal, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Ecc As Exception
                    ' Failures while building the command skip both parameter binding and
                    ' execution.
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ecc.Message
                End Try
                '*******************************************
                'CREAZIONE DEI PARAMETRI DI RITORNO
                '*******************************************
                If Not ErroreFunzione_internal Then
                    ' @Ritorno is declared as an Output parameter, not a ReturnValue, so the
                    ' procedure must assign it explicitly. Its value alone decides success further
                    ' down.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The starting value 0 is what would be read back if the procedure never
                    ' assigned it, and 0 counts as failure.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs a Size. 4000 is the longest non-max
                    ' NVarChar length, so a longer procedure message does not fit.
                    ParametroSQL_internal.Size = 4000
                    ' Starts empty so that a procedure which does not set a message still returns
                    ' a String and not DBNull.
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The Boolean is sent as bit 1 or 0, so the documented zero or non-zero rule
                    ' becomes False or True here.
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The Guid is always sent, including an empty one. The choice between creating
                    ' and updating is made by the procedure and not in this method.
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' The document name is sent as non-Unicode VarChar, while the workinfo text
                    ' below uses NVarChar.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento

                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = IsLink

                    NomeParametroSQL_internal = "@ImageDocumento"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The byte array is bound whole as Image. A Nothing array, like Nothing
                    ' strings in the neighbouring parameters, is bound as is with no conversion to
                    ' DBNull.Value.
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = ImageDocumento

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                End If
                '*******************************************
                'Esecuzione del comando
                '*******************************************
                If Not ErroreFunzione_internal Then
                    Try
                        CMD.ExecuteNonQuery()
                    Catch Ecc As Exception
                        ErroreFunzione_internal = True
                        ' Any exception from the call, such as a command timeout or an error
                        ' raised by the procedure, becomes code 1001 with the exception text. The
                        ' output parameters are then not read and no description lookup is made.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ecc.Message
                    End Try

                    'Analisi dell'esito
                    If Not ErroreFunzione_internal Then
                        Try
                            ' This read runs before the @Ritorno read, so an exception message
                            ' stored there wins over its text. A DBNull output fails the String
                            ' conversion and leaves an empty message.
                            StringaErrore_internal = CType(CMD.Parameters.Item("@StringaErrore").Value, String)
                        Catch Ecc As Exception
                            ' Falls back to an empty message when the output cannot be converted.
                            StringaErrore_internal = ""
                        End Try
                        Try
                            ' The code is converted with CInt. If the conversion fails, the Catch
                            ' below sets -1 and overwrites the message with the exception text.
                            NumeroErrore_internal = CInt(CMD.Parameters.Item("@Ritorno").Value)
                        Catch Ecc As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ecc.Message
                        End Try
                        ' Only strictly positive codes mean success. For example, @Ritorno 7
                        ' clears the flag, while 0, -2 or -50 set it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For -1 and -2 the text already obtained is kept, which is the
                        ' procedure's own message or, for a failed read, the exception text. Any
                        ' other code, such as 7, 0 or -50, has its text replaced by the
                        ' description for this procedure and code.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            '*******************************************
            'chiusura della connessione SQL e uscita
            '*******************************************
            CN.Close()
        Else
            ' Reached only when Open failed. No connection was opened, so nothing is closed.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    '''     Funzione di creazione o modifica del Documento associato ad una chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome dell'istanza SSQL a cui collegarsi</param>
    ''' <param name="NomeDataBase">Nome del database da utilizzare</param>
    ''' <param name="SwTestaDirittiEsecuzione"> Se uguale a zero non viene effettuato il controllo dei diritti di 
    '''         esecuzione della procedura.
    '''         Qualsiasi altro valore, positivo o negativo, comporta l'esecuzione del controllo.
    ''' </param>
    ''' <param name="SIDOrganizzazione">Organizzazione nell'ambito della quale opera l'utente.</param>
    ''' <param name="SIDTipoChiamata">TipoChiamata dell'chiamata a cui associare il documento.</param>
    ''' <param name="AnnoRiferimento">Anno Riferimento della chiamata a cui associare il documento.</param>
    ''' <param name="NumeroChiamata">Numero della chiamata a cui associare il documento.</param>
    ''' <param name="SIDDocumento">Identificativo del Documento associato alla chiamata. 
    '''         Se assente il tipo Documento verrà creato, altrimenti verrà aggiornato.</param>
    ''' <param name="NomeDocumento">Nome del Documento associato alla chiamata.</param>
    ''' <param name="IsLink">Indica se si tratta di un Documento Esterno (un link a un documento non residente in LanleRix) o meno.</param>
    ''' <param name="ImageDocumento">File binario contenente il Documento da salvare o aggiornare.</param>
    ''' <param name="TestoWorkinfo">WorkInfo associato al Documento.</param>
    ''' <param name="SwPublic">Indica se il documento è visibile o meno al Cliente in CRM.</param>
    Friend Sub SPDocumentoChiamataCreaOModifica350_ASYNC( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal SwTestaDirittiEsecuzione As Boolean, _
        ByVal SIDOrganizzazione As System.Guid, _
        ByVal SIDTipoChiamata As System.Guid, _
        ByVal AnnoRiferimento As Short, _
        ByVal NumeroChiamata As Integer, _
        ByVal SIDDocumento As System.Guid, _
        ByVal NomeDocumento As String, _
        ByVal IsLink As Boolean, _
        ByVal ImageDocumento As Byte(), _
        ByVal TestoWorkinfo As String, _
        ByVal SwPublic As Boolean _
      )

        '*******************************************
        'Dichiarazione delle variabili locali
        '*******************************************
        Dim CN As System.Data.SqlClient.SqlConnection
        ' As in the synchronous method, CMD first runs the existence check and is then replaced by
        ' the stored-procedure command.
        Dim CMD As System.Data.SqlClient.SqlCommand
        Dim ErroreChiusuraConnessione As Boolean
        ' Created first, with the connection timeout. Its two calls below decide whether results
        ' are collected or the command is cancelled as timed out.
        Dim SP As SP
        ' Holds the handle returned by BeginExecuteNonQuery. The same object must be passed to
        ' EndExecuteNonQuery and to the cancel call.
        Dim ResultSincronizzazione As IAsyncResult


        SP = New SP(ConnectionTimeOut_internal)

        '*******************************************
        'Ipotesi ottimistica
        '*******************************************
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoChiamataCreaOModifica).NomeOggetto
        ' Same reset as the synchronous method. Both methods write the same shared fields.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*******************************************
        'Apertura della connessione SQL
        '*******************************************
        CN = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' The connection string comes from StringaConnessioneAsincrona and not StringaConnessione.
        ' The asynchronous command below runs on this connection.
        Try
            CN.Open()
        Catch Ecc As Exception
            ErroreChiusuraConnessione = True
            ' Open failures are handled exactly as in the synchronous path and reported only
            ' through the shared fields.
            StringaErrore_internal = Ecc.Message
        End Try
        If Not ErroreChiusuraConnessione Then

            '*******************************************
            'Verifica della disponibilità della procedura
            '*******************************************
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            CMD = New SqlCommand(StringaSQL_internal, CN)
            ' The existence check is identical to the synchronous path. A missing dbo procedure
            ' gives the not-available message and skips the call.
            CMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = CMD.ExecuteReader()
            Catch Ecc As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ecc.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Code stays 0 here, and no description lookup replaces the message.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed so that the one open reader allowed on this connection does not block
                    ' the asynchronous command.
                    .Close()
                End With
            End If

            '*********************************************************************
            'Creazione della funzione e definizione dei parametri di interfaccia
            '*********************************************************************
            If Not ErroreFunzione_internal Then
                Try
                    CMD = New SqlCommand(NomeComando_internal, CN)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Ecc As Exception
                    ErroreFunzione_internal = True
                    ' Building the command can fail only before execution. In that case nothing is
                    ' sent to the server.
                    StringaErrore_internal = Ecc.Message
                End Try
                '*******************************************
                'CREAZIONE DEI PARAMETRI DI RITORNO
                '*******************************************
                If Not ErroreFunzione_internal Then
                    ' The thirteen parameters match the synchronous method one for one, so a
                    ' change to the procedure's signature must be made in both methods.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same 4000-character limit on the returned message as in the synchronous
                    ' path.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SIDDocumento

                    NomeParametroSQL_internal = "@NomeDocumento"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = NomeDocumento

                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = IsLink

                    NomeParametroSQL_internal = "@ImageDocumento"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' As in the synchronous path, Nothing values for the array and the strings are
                    ' bound without conversion to DBNull.Value.
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = ImageDocumento

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic

                End If
                '*******************************************
                'Chiamata asincrona alla funzione
                '*******************************************
                If Not ErroreFunzione_internal Then
                    Try
                        ' This only starts the command. An exception raised at this point is
                        ' mapped to 1001, as in synchronous execution.
                        ResultSincronizzazione = CMD.BeginExecuteNonQuery
                    Catch Ecc As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ecc.Message
                    End Try
                End If
                '*******************************************
                'Lettura dei dati restituiti dalla funzione
                '*******************************************
                If Not ErroreFunzione_internal Then
                    ' If the wait returns True, the command is completed with EndExecuteNonQuery
                    ' and its outputs are read. If it returns False, the command is cancelled and
                    ' code -1002 is set. CShort needs the timeout to fit in a Short, at most
                    ' 32767, and throws OverflowException for larger values.
                    If SP.AttendiRitardoQueryAsincrona(ResultSincronizzazione, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                        Try
                            ' Errors raised by the procedure reach this call and are mapped to
                            ' 1001. The output parameters are filled only after it returns.
                            CMD.EndExecuteNonQuery(ResultSincronizzazione)
                        Catch Ecc As Exception
                            ErroreFunzione_internal = True
                            ' As in the synchronous path, a 1001 failure skips reading the outputs
                            ' and the description lookup.
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = Ecc.Message
                        End Try
                        If Not ErroreFunzione_internal Then
                            Try
                                ' Read before @Ritorno, so a conversion failure on the code
                                ' replaces this text with the exception message.
                                StringaErrore_internal = CType(CMD.Parameters.Item("@StringaErrore").Value, String)
                            Catch Ecc As Exception
                                ' A DBNull or unconvertible message becomes an empty string.
                                StringaErrore_internal = ""
                            End Try
                            Try
                                ' Conversion errors on @Ritorno set -1 and keep the exception
                                ' text.
                                NumeroErrore_internal = CInt(CMD.Parameters.Item("@Ritorno").Value)
                            Catch Ecc As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = Ecc.Message
                            End Try
                            ' Success follows the same rule as the synchronous path: only codes
                            ' greater than zero clear the flag.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If

                            ' Only on success are the call's year and number copied into
                            ' AnnoRiferimento_internal and NumeroChiamata_internal. On failure
                            ' both keep whatever an earlier call left in them.
                            If NumeroErrore_internal > 0 Then
                                Try
                                    AnnoRiferimento_internal = CInt(CMD.Parameters.Item("@O_AnnoRiferimento").Value)
                                Catch Ecc As Exception
                                    ' When the year output cannot be read, the caller's
                                    ' AnnoRiferimento argument is stored, so after success the
                                    ' field always holds a value.
                                    AnnoRiferimento_internal = AnnoRiferimento
                                End Try
                                Try
                                    NumeroChiamata_internal = CLng(CMD.Parameters.Item("@O_NumeroChiamata").Value)
                                Catch Ecc As Exception
                                    ' The number falls back to the NumeroChiamata argument in the
                                    ' same way, independently of the year.
                                    NumeroChiamata_internal = NumeroChiamata
                                End Try
                            End If
                            ' As in the synchronous path, every code other than -1 and -2,
                            ' success included, takes the description looked up for this procedure.
                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                            End If
                        End If
                    Else
                        ' Timeout branch: the pending command is cancelled with the same handle
                        ' that started it. The connection is closed afterwards like on every other
                        ' path.
                        SP.AnnullaQueryAsincrona(CMD, ResultSincronizzazione)
                        ErroreFunzione_internal = True
                        ' -1002 and the timeout message are set after the output-reading block, so
                        ' the description lookup never replaces this text.
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If

            '*******************************************
            'chiusura della connessione SQL e uscita
            '*******************************************
            CN.Close()
        Else
            ' Reached only when Open failed, as in the synchronous method. Nothing was opened, so
            ' nothing is closed.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class

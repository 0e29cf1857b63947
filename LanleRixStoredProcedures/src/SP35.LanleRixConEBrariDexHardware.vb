' Runs a hardware create-or-modify stored procedure on SQL Server without blocking on the call
' itself, and reports the outcome through the class's _internal fields instead of a return value.
' Each sub first resolves the procedure name from Schema_internal and opens a connection. It then
' confirms the procedure exists through a Sysobjects lookup and binds two output parameters and
' nine input parameters. Finally it starts BeginExecuteNonQuery and hands the wait to an SP
' helper, which either lets EndExecuteNonQuery complete the call or cancels the query. The two
' subs differ only in the object code used to look up the name, and callers read
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal after each call, which
' overwrites them.
Imports System.Xml.Linq

Partial Public Class SP35

#Region " Variabili private interne alla classe "
#End Region

    'QUESTA SCRITTURA E' STATA AGGIUNTA DOPO IL DYNAMIC SCHEMA PER CONSENTIRE UNA MAGGIORE VELOCITA'
    'INFATTI L'OBJECT MODEL CON LA SCRITTURA DINAMICA ESEGUE UNA QUERY IN PIU.

    Friend Sub SPLanleRixConHardwareCreaOModifica350_ASYNC(ByVal NomeServer As String,
                                                   ByVal NomeDataBase As String,
                                                   ByVal SwTestaDirittiEsecuzione As Boolean,
                                                   ByVal GUIDConnettore As Guid,
                                                   ByVal NomeServerConnettore As String,
                                                   ByVal SIDOrganizzazioneLimite As Guid,
                                                   ByVal SwCreaMacchineNuoveInCarico As Boolean,
                                                   ByVal LimiteMacchineNuoveInCarico As Int32,
                                                   ByVal DominioWorkGroupLimite As String,
                                                   ByVal UniquenessType As HardwareObjectUniquenessType,
                                                   ByVal MainXElement As XElement)

        ' SPTemp is built only to borrow its asynchronous wait and cancel helpers. Its constructor
        ' gets ConnectionTimeOut_internal, while the wait below uses the separate
        ' AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal fields.
        Dim SPTemp As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreSQL As Boolean
        Dim IAsyncResult1 As IAsyncResult

        ' The resolved name is kept in a shared field and reused three times: in the Sysobjects
        ' existence check, as the stored procedure CommandText, and as the key for turning the
        ' return code into a message at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPLanleRixConHardwareCreaOModifica).NomeOggetto

        ' Both result fields are reset so a value left by an earlier call on this instance cannot
        ' leak into this one. StringaErrore_internal is not reset here because every path that
        ' follows assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*******************************************
        'APRO LA CONNESSIONE SQL
        '*******************************************
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' A failed open is tracked in the local ErroreSQL rather than in ErroreFunzione_internal,
        ' so the whole body is skipped and the flag is raised only in the final Else. In that case
        ' NumeroErrore_internal stays 0 and the message is the exception text.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreSQL = False Then
            '*******************************************
            'CONTROLLO CHE IL COMANDO ESISTA
            '*******************************************
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the WHERE matches no row and the
            ' procedure is treated as missing. The name travels as a parameter value and is not
            ' spliced into the SQL text.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            'CREO IL COMANDO SQL
            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The name is wrapped as [dbo].[name]. For a procedure named Foo the lookup is
            ' object_id('[dbo].[Foo]'), so only an object under the dbo schema passes the check.
            ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader goes into the shared TabellaSQL_internal field and must be closed
                ' before the stored procedure runs on the same connection, because ADO.NET allows
                ' one open reader per connection unless multiple active result sets are enabled.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' Skipped when ExecuteReader threw, since no reader was assigned in that case.
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    'VERIFICO SE IL COMANDO ESISTE
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    'CHIUDO LA TABELLA
                    .Close()
                End With
            End If

            '*******************************************
            'COMANDO1 
            '*******************************************
            'DEFINISCO IL COMANDO
            If ErroreFunzione_internal = False Then
                Try
                    ' The command text is the bare name, unlike the [dbo]-qualified string used in
                    ' the existence check.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '*******************************************
                    'CODICE DEL PARAMETRO @Ritorno DELLA STORED PROCEDURE 
                    '*******************************************
                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno is declared Output, not ReturnValue, so the value read back is
                    ' whatever the procedure puts into its own @Ritorno parameter. That value
                    ' alone decides success or failure after the call.
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '*******************************************
                    'CODICE DEL PARAMETRO @StringaErrore DELLA STORED PROCEDURE
                    '*******************************************
                    NomeParametroSQL_internal = "@StringaErrore"
                    ' An NVarChar output parameter needs an explicit Size so the returned text has
                    ' room. With 4000 the procedure can hand back up to 4000 characters of
                    ' message.
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '*******************************************
                    'CODICE DEL PARAMETRO @SwTestaDirittiEsecuzione DELLA STORED PROCEDURE
                    '*******************************************
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' From here on, each input parameter is created with Parameters.Add and then
                    ' set by looking it up by name. The lookup reaches the same object that
                    ' ParametroSQL_internal holds.
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@GUIDConnettore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                    NomeParametroSQL_internal = "@NomeServerConnettore"
                    ' No Size is set on this VarChar parameter, so ADO.NET sizes it from the value
                    ' at execution time.
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeServerConnettore

                    NomeParametroSQL_internal = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL_internal = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL_internal = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The flag above and this count go to the procedure unchanged, with no range
                    ' check on this side.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL_internal = "@DominioWorkGroupLimite"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DominioWorkGroupLimite

                    NomeParametroSQL_internal = "@UniquenessType"
                    TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' CShort turns the enum into its numeric value to match the SmallInt
                    ' parameter. A value outside -32768 to 32767 would raise an overflow here, and
                    ' no Try around this line catches it.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CShort(UniquenessType)

                    NomeParametroSQL_internal = "@MainXMLObject"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Xml
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The element is sent as serialized text. XElement.ToString produces the XML
                    ' without a declaration, and SQL Server parses that string into the xml
                    ' parameter.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MainXElement.ToString

                    Try
                        ' BeginExecuteNonQuery only starts the call. A failure to start is tagged
                        ' 1001, the same number used when EndExecuteNonQuery fails, so the two
                        ' cases cannot be told apart by number alone.
                        IAsyncResult1 = ComandoSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        'QUANDO SI USA IL METODO ASINCRONO SQL
                        'DOPO OGNI OPERAZIONE E' FONDAMENTALE USARE
                        'UNO SLEEP DELLA DURATA DI 1 MILLISECONDO SU SERVER OCCUPATISSIMI ANCHE CPU.
                        'IL PROCESSO CHE POTREBBE NON RISPONDERE E' IL 'ScriptedFunctions.dll' SULLA MACCHINA REMOTA QUANDO INSTAURA LA CONNESSIONE.
                        If SPTemp.AttendiRitardoQueryAsincrona(IAsyncResult1, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
                            Try
                                ' EndExecuteNonQuery runs only after the wait helper reports
                                ' completion. It raises any error the server returned for the
                                ' procedure, and that error is recorded under 1001.
                                ComandoSQL.EndExecuteNonQuery(IAsyncResult1)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                Try
                                    ' If the output is DBNull or not convertible, the code becomes
                                    ' -1 and the call counts as failed. -1 is also excluded from
                                    ' the message lookup below, so the text read next from
                                    ' @StringaErrore survives.
                                    NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Int32)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    ' This overwrites any conversion message set just above. When
                                    ' @StringaErrore comes back as DBNull, the cast throws and the
                                    ' message is emptied.
                                    StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                'RESTITUISCE 1 SE la scrittura è avvenuta 
                                'RESTITUISCE 2 SE la coppia è stata trovata ed è già presente lo stesso Valore.

                                If NumeroErrore_internal > 0 Then
                                    'LA FUNZIONE ESEGUE SENZA ERRORI
                                    ErroreFunzione_internal = False
                                Else
                                    'LA FUNZIONE HA TORNATO DEGLI ERRORI
                                    ErroreFunzione_internal = True
                                End If

                                ' Example: @Ritorno = 2 gives ErroreFunzione_internal False and
                                ' the text for code 2 from StringaDescrizioneErrore35. @Ritorno =
                                ' 0 gives an error with the looked-up text for 0. @Ritorno = -2
                                ' gives an error and keeps the procedure's own @StringaErrore
                                ' text, because only -1 and -2 skip the lookup.
                                If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                    ' The lookup is keyed by the procedure name and by the code
                                    ' cast to CodiciErrore35, so the server's text is replaced for
                                    ' every code other than -1 and -2.
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        Else
                            'RITORNA FALSO SOLO SE SI SUPERA IL TEMPO DI ESECUZIONE ASINCRONA
                            '******************************************
                            'IL COMANDO SI E' BLOCCATO E NON HA RISPOSTO
                            '******************************************
                            SPTemp.AnnullaQueryAsincrona(ComandoSQL, IAsyncResult1)
                            ' The timeout path sets -1002 after the helper cancels the query. This
                            ' number never reaches StringaDescrizioneErrore35, which runs only on
                            ' the completed path, so the caller sees the resource message set
                            ' below.
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            ' Reached on every path once the connection opened, including the timeout and
            ' missing-procedure paths, so the connection is closed before returning. The reader
            ' was already closed above.
            ConnessioneSQL.Close()
        Else
            ' Only a failed Open lands here.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' This method follows the same steps as SPLanleRixConHardwareCreaOModifica350_ASYNC, differing
    ''' only in the object code looked up below. A change to one method must be made to the other as
    ''' well.
    ''' </summary>
    Friend Sub SPBrariDexHardwareCreaOModifica350_ASYNC(ByVal NomeServer As String,
                                               ByVal NomeDataBase As String,
                                               ByVal SwTestaDirittiEsecuzione As Boolean,
                                               ByVal GUIDConnettore As Guid,
                                               ByVal NomeServerConnettore As String,
                                               ByVal SIDOrganizzazioneLimite As Guid,
                                               ByVal SwCreaMacchineNuoveInCarico As Boolean,
                                               ByVal LimiteMacchineNuoveInCarico As Int32,
                                               ByVal DominioWorkGroupLimite As String,
                                               ByVal UniquenessType As HardwareObjectUniquenessType,
                                               ByVal MainXElement As XElement)

        Dim SPTemp As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreSQL As Boolean
        Dim IAsyncResult1 As IAsyncResult

        ' The procedure name comes from CodiceOggetto35.SPBrariDexHardwareCreaOModifica, and the
        ' existence check, the call and the error lookup all use it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPBrariDexHardwareCreaOModifica).NomeOggetto

        ' Callers inspect these fields after return, so they are cleared first. A
        ' NumeroErrore_internal of 0 together with a raised flag is what a failed Open, a failed
        ' existence query or a failed command creation reports.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*******************************************
        'APRO LA CONNESSIONE SQL
        '*******************************************
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ' If Open throws, none of the later steps run and no command is created. The exception
            ' text becomes the caller's message.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreSQL = False Then
            '*******************************************
            'CONTROLLO CHE IL COMANDO ESISTA
            '*******************************************
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            'CREO IL COMANDO SQL
            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' For a name such as Bar the value sent is [dbo].[Bar]. A procedure under another
            ' schema returns no row, and the call stops with the
            ' Procedura_non_disponibile_per_questa_versione resource message.
            ComandoSQL.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    'VERIFICO SE IL COMANDO ESISTE
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' An empty result raises the error flag. That skips building and running
                        ' the stored procedure, but the connection is still closed at the end of
                        ' the outer block.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    'CHIUDO LA TABELLA
                    .Close()
                End With
            End If

            '*******************************************
            'COMANDO1 
            '*******************************************
            'DEFINISCO IL COMANDO
            If ErroreFunzione_internal = False Then
                Try
                    ' Any failure while creating the command or setting CommandType is caught. It
                    ' stops the run with the exception text and leaves NumeroErrore_internal at 0.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '*******************************************
                    'CODICE DEL PARAMETRO @Ritorno DELLA STORED PROCEDURE 
                    '*******************************************
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ' The two output parameters are added first. For a StoredProcedure command,
                    ' SqlClient sends parameters by name, so their position in the collection does
                    ' not tie them to the procedure's parameter order.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '*******************************************
                    'CODICE DEL PARAMETRO @StringaErrore DELLA STORED PROCEDURE
                    '*******************************************
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    '*******************************************
                    'CODICE DEL PARAMETRO @SwTestaDirittiEsecuzione DELLA STORED PROCEDURE
                    '*******************************************
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@GUIDConnettore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                    NomeParametroSQL_internal = "@NomeServerConnettore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeServerConnettore

                    NomeParametroSQL_internal = "@SIDOrganizzazioneLimite"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazioneLimite

                    NomeParametroSQL_internal = "@SwCreaMacchineNuoveInCarico"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwCreaMacchineNuoveInCarico

                    NomeParametroSQL_internal = "@LimiteMacchineNuoveInCarico"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = LimiteMacchineNuoveInCarico

                    NomeParametroSQL_internal = "@DominioWorkGroupLimite"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DominioWorkGroupLimite

                    NomeParametroSQL_internal = "@UniquenessType"
                    TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The procedure sees the enum's numeric value, not its name; for example, a
                    ' member whose value is 3 arrives as 3.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CShort(UniquenessType)

                    NomeParametroSQL_internal = "@MainXMLObject"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Xml
                    'CREO IL PARAMETRO
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The XML string is computed here, so later changes to MainXElement do not
                    ' affect what the procedure receives.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MainXElement.ToString

                    Try
                        ' The call is started without a callback or state object, so completion is
                        ' observed only through IAsyncResult1 by the wait helper below.
                        IAsyncResult1 = ComandoSQL.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If ErroreFunzione_internal = False Then
                        'QUANDO SI USA IL METODO ASINCRONO SQL
                        'DOPO OGNI OPERAZIONE E' FONDAMENTALE USARE
                        'UNO SLEEP DELLA DURATA DI 1 MILLISECONDO SU SERVER OCCUPATISSIMI ANCHE CPU.
                        'IL PROCESSO CHE POTREBBE NON RISPONDERE E' IL 'ScriptedFunctions.dll' SULLA MACCHINA REMOTA QUANDO INSTAURA LA CONNESSIONE.
                        If SPTemp.AttendiRitardoQueryAsincrona(IAsyncResult1, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
                            Try
                                ' By this point the helper has reported the query finished.
                                ' EndExecuteNonQuery therefore hands back its outcome, and this
                                ' must be the same IAsyncResult returned by this command's
                                ' BeginExecuteNonQuery.
                                ComandoSQL.EndExecuteNonQuery(IAsyncResult1)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                Try
                                    ' Example: a DBNull @Ritorno makes this cast throw, so the
                                    ' code becomes -1. ErroreFunzione_internal then turns True
                                    ' below, and the message ends as whatever @StringaErrore
                                    ' holds, or empty.
                                    NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Int32)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                Try
                                    StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                'RESTITUISCE 1 SE la scrittura è avvenuta 
                                'RESTITUISCE 2 SE la coppia è stata trovata ed è già presente lo stesso Valore.

                                If NumeroErrore_internal > 0 Then
                                    'LA FUNZIONE ESEGUE SENZA ERRORI
                                    ErroreFunzione_internal = False
                                Else
                                    'LA FUNZIONE HA TORNATO DEGLI ERRORI
                                    ErroreFunzione_internal = True
                                End If

                                ' Any code except -1 and -2 is turned into text by
                                ' StringaDescrizioneErrore35, and that includes the success codes.
                                If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        Else
                            'RITORNA FALSO SOLO SE SI SUPERA IL TEMPO DI ESECUZIONE ASINCRONA
                            '******************************************
                            'IL COMANDO SI E' BLOCCATO E NON HA RISPOSTO
                            '******************************************
                            SPTemp.AnnullaQueryAsincrona(ComandoSQL, IAsyncResult1)
                            ' After AnnullaQueryAsincrona the result is forced to failure with
                            ' -1002 and a fixed resource message. EndExecuteNonQuery is not called
                            ' on this path.
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If

            ' Closing here also covers the missing-procedure and timeout paths; only a failed Open
            ' skips it.
            ConnessioneSQL.Close()
        Else
            ' The local ErroreSQL is turned into the shared flag only here, so callers see a
            ' connection failure through the same field as any other failure.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

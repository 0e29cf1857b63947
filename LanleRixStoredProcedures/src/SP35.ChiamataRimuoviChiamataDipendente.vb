' Runs two stored procedures taken from the schema object table. Each one receives a principal
' call and a dependent call, and each call is identified by a type GUID, a reference year and a
' number. One method runs its procedure asynchronously with a polled wait; the other runs
' synchronously. Both follow the same path: open a connection, check through Sysobjects that the
' procedure exists in dbo, build its parameters, execute, then turn the @Ritorno output into a
' success flag and a message. Neither method returns a value; each resets ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal at its start and leaves its outcome there.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic

Partial Public Class SP35

    ''' <summary>
    ''' Runs the procedure registered under SPChiamataAggiungiChiamataMiaDipendente through
    ''' BeginExecuteNonQuery and waits with the SP helper instead of blocking, so a slow procedure
    ''' ends as error -1002. It builds its connection string with StringaConnessioneAsincrona, while
    ''' the synchronous method uses StringaConnessione.
    ''' </summary>
    Friend Sub SPChiamataAggiungiChiamataMiaDipendente350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, ByVal ChiamataPrincipaleAnnoRiferimento As Short, ByVal ChiamataPrincipaleNumeroChiamata As Integer, ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, ByVal ChiamataDipendenteAnnoRiferimento As Short, ByVal ChiamataDipendenteNumeroChiamata As Integer, ByVal ChiamataDipendenteSIDSospensione As System.Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' Tentativo is used only for the wait and the cancellation further down. It is built with
        ' the connection timeout, while the wait itself receives AsyncQueryTimeOut_internal.
        Dim Tentativo As New SP(ConnectionTimeOut_internal)
        ' The name comes from the schema object table, not a literal, and the same value feeds the
        ' Sysobjects probe, the command text and the error-description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAggiungiChiamataMiaDipendente).NomeOggetto
        ' Resetting the status fields here keeps a failure from an earlier call from leaking into
        ' this one; every later step tests ErroreFunzione_internal instead of relying on
        ' exceptions.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione As New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' If Open throws, the message is kept and control falls to the final Else, so Close is
        ' never called on a connection that did not open.
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
        End Try
        If Not ErroreFunzione_internal Then
            ' object_id returns NULL for an unknown name, so the query yields no rows and the
            ' method reports the procedure as unavailable for this version instead of failing at
            ' execution.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is passed as a parameter and wrapped as [dbo].[name], so the probe only
            ' matches an object in the dbo schema.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With
                ' The reader must be closed before the same connection runs the procedure, because
                ' a connection allows only one open reader unless multiple active result sets are
                ' enabled.
                TabellaSQL_internal.Close()
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' Comando is replaced by a new command on the same open connection, and the
                    ' probe command with its parameter is dropped.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' @Ritorno and @StringaErrore are output parameters filled by the procedure;
                    ' the values set here only seed them.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit Size because SqlClient cannot infer one
                    ' from the empty starting value; 4000 is the largest non-MAX NVarChar length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' Each input is added by name and then set through the collection indexer. A
                    ' SqlGuid argument holding SqlGuid.Null reaches the procedure as NULL.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata
                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento
                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata
                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata
                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento
                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata
                    ' Only this asynchronous method sends a suspension identifier; the synchronous
                    ' method has no such parameter.
                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDSospensione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDSospensione
                    ' No Size is set here, so SqlClient sizes the parameter from the string it
                    ' receives.
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Dim Risultato As IAsyncResult = Nothing
                    Try
                        ' BeginExecuteNonQuery returns at once. An exception here is recorded as
                        ' error 1001 with the driver's message, the same as a failure in
                        ' EndExecuteNonQuery.
                        Risultato = Comando.BeginExecuteNonQuery
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        ' CShort throws OverflowException when AsyncQueryTimeOut_internal is
                        ' above 32767. This line is outside any Try, so that value must stay
                        ' in Short range. On the False path the call is cancelled,
                        ' and the connection is closed at the end as on every other path.
                        If Tentativo.AttendiRitardoQueryAsincrona(Risultato, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery completes the call and rethrows any server
                                ' error, which is also mapped to 1001. The output parameters are
                                ' filled only after it returns.
                                Comando.EndExecuteNonQuery(Risultato)
                            Catch Errore As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Errore.Message
                            End Try
                            If Not ErroreFunzione_internal Then
                                Try
                                    ' With Option Strict Off, the Object value is converted to
                                    ' Integer implicitly. A DBNull return makes that conversion
                                    ' throw, which is recorded as -1 with the conversion message.
                                    NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                                Catch Errore As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Errore.Message
                                End Try
                                Try
                                    ' A NULL @StringaErrore also fails its implicit String
                                    ' conversion and leaves an empty message. This read replaces
                                    ' any message set by the catch just above.
                                    StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                                Catch Errore As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Only a strictly positive return counts as success. A return of 3
                                ' clears the flag and keeps the procedure's text. A return of 0 or
                                ' -5 sets the flag and swaps in the StringaDescrizioneErrore35
                                ' text for that code. A return of -1 or -2 sets the flag but keeps
                                ' the procedure's own @StringaErrore text.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' The helper receives both the command and the IAsyncResult, so it can
                            ' cancel the pending execution before the connection is closed below.
                            Tentativo.AnnullaQueryAsincrona(Comando, Risultato)
                            ' Time Out riportato dopo una attesa sufficiente alla query a terminarsi
                            ErroreFunzione_internal = True
                            ' -1002 marks the timeout, separate from 1001, which is used for
                            ' driver exceptions.
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Close runs on every path where Open succeeded, including a missing procedure or a
            ' failed execution.
            Connessione.Close()
        Else
            ' This branch is reached only when Open failed. The flag is already True and
            ' StringaErrore_internal holds the exception message, while NumeroErrore_internal
            ' stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub


    ''' <summary>
    ''' Synchronous counterpart that runs the procedure registered under
    ''' SPChiamataRimuoviChiamataDipendente with ExecuteNonQuery. It blocks until the driver returns
    ''' or raises its own error, so it has no polled wait and no -1002 code, and it sends no
    ''' suspension parameter.
    ''' </summary>
    Friend Sub SPChiamataRimuoviChiamataDipendente350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, ByVal ChiamataPrincipaleAnnoRiferimento As Short, ByVal ChiamataPrincipaleNumeroChiamata As Integer, ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, ByVal ChiamataDipendenteAnnoRiferimento As Short, ByVal ChiamataDipendenteNumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviChiamataDipendente).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' Uses StringaConnessione, not the asynchronous connection string built by
        ' StringaConnessioneAsincrona.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = Errore.Message
        End Try
        If Not ErroreFunzione_internal Then
            ' Same dbo existence probe as the asynchronous method, and a missing procedure
            ' produces the same unavailable-for-this-version message.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Errore.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                End With
                ' The reader is closed before the stored procedure runs on the same connection,
                ' which allows only one open reader at a time.
                TabellaSQL_internal.Close()
            End If
            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Errore.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An explicit Size is required for an output NVarChar, just as in the
                    ' asynchronous method.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@ChiamataPrincipaleSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleSIDTipoChiamata
                    NomeParametroSQL_internal = "@ChiamataPrincipaleAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleAnnoRiferimento
                    NomeParametroSQL_internal = "@ChiamataPrincipaleNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataPrincipaleNumeroChiamata
                    NomeParametroSQL_internal = "@ChiamataDipendenteSIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteSIDTipoChiamata
                    NomeParametroSQL_internal = "@ChiamataDipendenteAnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteAnnoRiferimento
                    NomeParametroSQL_internal = "@ChiamataDipendenteNumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ChiamataDipendenteNumeroChiamata
                    NomeParametroSQL_internal = "@TestoWorkInfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic
                    Try
                        ' Any driver exception, including a command timeout raised by SqlClient,
                        ' is recorded as 1001 with its message.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Errore.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' Same implicit conversions as the asynchronous method: a NULL return
                            ' becomes -1 and a NULL message becomes empty.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch Errore As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Errore.Message
                        End Try
                        Try
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A positive return means success, as in the asynchronous method.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Unlike the asynchronous method, this test sits outside the success
                        ' branch, so a positive return also has its message replaced by
                        ' StringaDescrizioneErrore35. A return of 4 gives success with the
                        ' description for code 4, while -2 gives failure with the procedure's own
                        ' text.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Close runs on every path where Open succeeded.
            Connessione.Close()
        Else
            ' This branch is reached only when Open failed, and the exception message is already
            ' in StringaErrore_internal.
            ErroreFunzione_internal = True
        End If
    End Sub


End Class

' Runs three stored procedures against a named server and database: one to create or modify an
' organization, one to delete it and one to approve a local or global administrator for it. Each
' method resolves the procedure name from Schema_internal and opens a connection. It checks
' Sysobjects that the procedure exists, binds @Ritorno and @StringaErrore as outputs ahead of its
' inputs, then executes and maps the return code. Results come back only through the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which each call
' resets first. The deletion runs asynchronously, bounded by a wait and a cancellation through an
' SP helper.
Imports System.Data.SqlClient


Partial Public Class SP35


    Friend Sub SPOrganizzazioneCreaOModifica350(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal DescrizioneOrganizzazione As String, _
                                                    ByVal DescrizioneCentroCostoNonDefinito As String, _
                                                    ByVal DescrizioneTipoProblemaNonDefinito As String, _
                                                    ByVal DescrizioneTipoGruppoSupporto1Predefinito As String, _
                                                    ByVal DescrizioneTipoGruppoSupporto2Predefinito As String, _
                                                    ByVal DescrizioneGruppoSupportoPredefinito As String, _
                                                    ByVal DescrizioneFornitorePredefinito As String, _
                                                    ByVal DescrizioneContrattoPredefinito As String, _
                                                    ByVal DescrizionePrioritàPredefinita As String, _
                                                    ByVal DescrizioneCoperturaPredefinita As String, _
                                                    ByVal CodiceTipoChiamataPredefinito As String, _
                                                    ByVal DescrizioneTipoChiamataPredefinito As String, _
                                                    ByVal DescrizioneTipoSospensioneSospensioneAmministrativa As String, _
                                                    ByVal DescrizioneTipoSospensioneSospensionePerRiaperturaTicket As String, _
                                                    ByVal DescrizioneTipoFlagNonDefinito As String)

        ' The procedure name comes from the schema table by object code, so the same call works
        ' whatever name this database version uses. The error flag and number are reset here so a
        ' previous call's outcome cannot leak into this one.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '/*
        '** Definizione delle variabili locali. 
        '*/
        Dim CConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim CDatabase As SqlCommand
        Dim ErroreConnessione As Boolean

        '/*
        '** Inizio del trattamento. 
        '** Apertura della connessione
        '*/

        Try
            ' A failed Open is not rethrown. It sets ErroreConnessione and keeps the exception
            ' text, and the Else branch at the end turns that into ErroreFunzione_internal = True
            ' with NumeroErrore_internal still 0.
            CConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then
            '/*
            '** Esiste la stored procedure? 
            '*/

            StringaSQL_internal = "Select * from Sysobjects"
            ' The object name is passed as a parameter and wrapped as [dbo].[name], so object_id
            ' resolves it in the dbo schema. A missing procedure yields no row rather than an
            ' error.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            CDatabase = New SqlCommand(StringaSQL_internal, CConnessione)
            CDatabase.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader is stored in a shared field and must be closed before the same
                ' connection runs the procedure. By default a SqlConnection allows only one open
                ' reader at a time.
                TabellaSQL_internal = CDatabase.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters. No row means the database lacks this
                    ' procedure, reported with the localized "not available for this version"
                    ' text.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        'Gestione della localizzazione della stringa di applicazione Errore generico definito dall'utente
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ' The command text is the bare procedure name and CommandType is
                    ' StoredProcedure, so parameters bind by name. CommandTimeout is left at the
                    ' SqlCommand default of 30 seconds.
                    CDatabase = New SqlCommand(NomeComando_internal, CConnessione)
                    CDatabase.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If

            If ErroreFunzione_internal = False Then
                '/*
                '** Apertura del Cursore. 
                '*/
                NomeParametroSQL_internal = "@Ritorno"
                ' @Ritorno is the procedure's status code, read back after execution. It is preset
                ' to 0, so a procedure that never assigns it yields a failure.
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Variable-length output parameters need an explicit Size, or ADO.NET rejects the
                ' command at execution. 4000 is the longest message the procedure can hand back.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@DescrizioneOrganizzazione"
                ' The VarChar inputs set no Size, so ADO.NET sizes each one from the length of the
                ' value passed.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneOrganizzazione

                NomeParametroSQL_internal = "@DescrizioneCentroCostoNonDefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneCentroCostoNonDefinito

                NomeParametroSQL_internal = "@DescrizioneTipoProblemaNonDefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneTipoProblemaNonDefinito

                NomeParametroSQL_internal = "@DescrizioneTipoGruppoSupporto1Predefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneTipoGruppoSupporto1Predefinito

                NomeParametroSQL_internal = "@DescrizioneTipoGruppoSupporto2Predefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneTipoGruppoSupporto2Predefinito

                NomeParametroSQL_internal = "@DescrizioneGruppoSupportoPredefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneGruppoSupportoPredefinito

                NomeParametroSQL_internal = "@DescrizioneFornitorePredefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneFornitorePredefinito

                NomeParametroSQL_internal = "@DescrizioneContrattoPredefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneContrattoPredefinito

                NomeParametroSQL_internal = "@DescrizionePrioritàPredefinita"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizionePrioritàPredefinita

                NomeParametroSQL_internal = "@DescrizioneCoperturaPredefinita"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneCoperturaPredefinita

                NomeParametroSQL_internal = "@CodiceTipoChiamataPredefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = CodiceTipoChiamataPredefinito

                NomeParametroSQL_internal = "@DescrizioneTipoChiamataPredefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneTipoChiamataPredefinito

                NomeParametroSQL_internal = "@DescrizioneTipoSospensioneSospensioneAmministrativa"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneTipoSospensioneSospensioneAmministrativa

                NomeParametroSQL_internal = "@DescrizioneTipoSospensioneSospensionePerRiaperturaTicket"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneTipoSospensioneSospensionePerRiaperturaTicket

                NomeParametroSQL_internal = "@DescrizioneTipoFlagNonDefinito"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DescrizioneTipoFlagNonDefinito

                Try
                    ' Any server or transport error during execution becomes code 1001 with the
                    ' exception text, and the output parameters are then not read.
                    CDatabase.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '/*
                    '** Il codice ritornato deve essere maggiore di 0 pena la restituzione di un errore generico
                    '*/
                    Try
                        ' Value is an Object converted implicitly to Integer. A DBNull or
                        ' otherwise unconvertible value throws and gives -1, and the exception
                        ' text stored here is replaced just below by the output string or by an
                        ' empty string.
                        NumeroErrore_internal = CDatabase.Parameters.Item("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        ' This is the procedure's own message. It is kept only when the code is -1
                        ' or -2, because every other code is re-described below.
                        StringaErrore_internal = CDatabase.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Only a strictly positive code counts as success. For example @Ritorno = 3
                    ' clears the error flag, while 0, -1 or -5 all set it.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Codes -1 and -2 keep the text from @StringaErrore. Any other code, success
                    ' included, gets its text from StringaDescrizioneErrore35 for this procedure
                    ' name; for instance a code of 0 or 1 is looked up there.
                    If NumeroErrore_internal <> -1 _
                        And NumeroErrore_internal <> -2 Then
                        ' The description table is keyed by procedure name and code, so the same
                        ' number can mean different things for different procedures.
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' The connection is closed only on the path where Open succeeded.
            CConnessione.Close()
        Else
            ' The connection could not be opened. StringaErrore_internal already holds the Open
            ' exception text and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If

    End Sub

    Friend Sub SPOrganizzazioneElimina350_ASYNC(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                        ByVal SIDOrganizzazione As Guid)

        ' The helper is built from this instance's connection timeout and is used here only to
        ' wait for and cancel the asynchronous command.
        Dim spObj As New SP(Me.ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '/*
        '** Definizione delle variabili locali. 
        '*/
        Dim CConnessione As SqlConnection
        Dim CDatabase As SqlCommand
        Dim ErroreConnessione As Boolean

        '/*
        '** Inizio del trattamento. 
        '** Apertura della connessione
        '*/
        CConnessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' The connection string comes from StringaConnessioneAsincrona, not StringaConnessione.
        ' The Begin/End execution below depends on a connection opened for asynchronous
        ' processing.
        Try
            CConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then
            '/*
            '** Esiste la stored procedure? 
            '*/

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            CDatabase = New SqlCommand(StringaSQL_internal, CConnessione)
            CDatabase.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = CDatabase.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        'Gestione della localizzazione della stringa di applicazione Errore generico definito dall'utente
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    CDatabase = New SqlCommand(NomeComando_internal, CConnessione)
                    CDatabase.CommandType = CommandType.StoredProcedure
                    ' A CommandTimeout of 0 removes the ADO.NET time limit, so how long the delete
                    ' may run is decided only by the wait at the asynchronous step.
                    CDatabase.CommandTimeout = 0
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If

            If ErroreFunzione_internal = False Then
                '/*
                '** Apertura del Cursore. 
                '*/
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The value is set through a lookup by name in the collection, which reaches the
                ' same parameter object just returned by Add.
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' The handle is assigned only if BeginExecuteNonQuery succeeds. The error flag
                ' keeps it from being used otherwise.
                Dim ResIAsyncResult As IAsyncResult

                Try
                    ResIAsyncResult = CDatabase.BeginExecuteNonQuery
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '/*
                    '** Leggiamo il flusso dei dati in modo asincrono.
                    '*/
                    If spObj.AttendiRitardoQueryAsincrona(ResIAsyncResult, 2, 10) = True Then
                        Try
                            ' EndExecuteNonQuery rethrows any error raised by the procedure, which
                            ' maps to 1001 just like a synchronous failure.
                            CDatabase.EndExecuteNonQuery(ResIAsyncResult)
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If ErroreFunzione_internal = False Then
                            '/*
                            '** Il codice ritornato deve essere maggiore di 0 pena la restituzione di un errore generico
                            '*/
                            Try
                                NumeroErrore_internal = CDatabase.Parameters.Item("@Ritorno").Value
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try
                            Try
                                StringaErrore_internal = CDatabase.Parameters.Item("@StringaErrore").Value
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If
                            If NumeroErrore_internal <> -1 _
                                And NumeroErrore_internal <> -2 Then
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                            End If
                        End If
                    Else
                        ' On timeout the running command is cancelled through the helper and no
                        ' outputs are read. -1002 tells a timeout apart from 1001 (execution
                        ' error) and -1 (unreadable return code).
                        spObj.AnnullaQueryAsincrona(CDatabase, ResIAsyncResult)
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If
            ' The connection is closed after either a completed or a cancelled run.
            CConnessione.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    Friend Sub SPOrganizzazioneAmministratoreLocaleGlobaleApprova350(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal NomeDominio As String, _
                                                    ByVal NomeUtente As String, _
                                                    ByVal NoteApprovazione As String, _
                                                    ByVal DataScadenzaApprovazione As Date)

        ' The procedure name is resolved from its own object code, and the error state is reset
        ' before any database work.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPOrganizzazioneAmministratoreLocaleGlobaleApprova).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '/*
        '** Definizione delle variabili locali. 
        '*/
        Dim CConnessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim CDatabase As SqlCommand
        Dim ErroreConnessione As Boolean

        '/*
        '** Inizio del trattamento. 
        '** Apertura della connessione
        '*/

        Try
            ' An Open failure is handled as in the other methods and is reported by the Else
            ' branch at the end.
            CConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then
            '/*
            '** Esiste la stored procedure? 
            '*/

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            CDatabase = New SqlCommand(StringaSQL_internal, CConnessione)
            ' This is the same existence check against dbo as before. A missing procedure stops
            ' the call before any parameters are built.
            CDatabase.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = CDatabase.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        'Gestione della localizzazione della stringa di applicazione Errore generico definito dall'utente
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ' No CommandTimeout is set, so the default of 30 seconds applies.
                    CDatabase = New SqlCommand(NomeComando_internal, CConnessione)
                    CDatabase.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
            End If

            If ErroreFunzione_internal = False Then
                '/*
                '** Apertura del Cursore. 
                '*/
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@NomeDominio"
                ' Domain, user and notes are NVarChar with no Size, so each length is inferred
                ' from the value and non-ASCII characters pass through unchanged.
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = NomeDominio

                NomeParametroSQL_internal = "@NomeUtente"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = NomeUtente

                NomeParametroSQL_internal = "@NoteApprovazione"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = NoteApprovazione

                NomeParametroSQL_internal = "@DataScadenzaApprovazione"
                ' SqlDbType.DateTime maps to SQL Server datetime, which starts at 1753. An earlier
                ' Date, such as an unassigned Date.MinValue, fails at execution and surfaces as
                ' 1001.
                TipoParametroSQL_internal = SqlDbType.DateTime
                ParametroSQL_internal = CDatabase.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                CDatabase.Parameters.Item(NomeParametroSQL_internal).Value = DataScadenzaApprovazione

                Try
                    ' Synchronous execution blocks this thread until the procedure ends or the
                    ' default timeout throws, and either case is caught as 1001.
                    CDatabase.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    '/*
                    '** Il codice ritornato deve essere maggiore di 0 pena la restituzione di un errore generico
                    '*/
                    Try
                        ' The same conversion rule applies here: a DBNull return value becomes -1,
                        ' and the message then comes from @StringaErrore.
                        NumeroErrore_internal = CDatabase.Parameters.Item("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    Try
                        StringaErrore_internal = CDatabase.Parameters.Item("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' Success again requires a code strictly above zero. Every non-positive code,
                    ' including the -1 from a failed conversion, raises the error flag.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' Only -1 and -2 keep the procedure's own message. All other codes are
                    ' described from the table for this procedure name.
                    If NumeroErrore_internal <> -1 _
                        And NumeroErrore_internal <> -2 Then
                        StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
            ' The connection is closed whether or not the approval succeeded.
            CConnessione.Close()
        Else
            ' The connection could not be opened. The caller sees the error flag with
            ' NumeroErrore_internal at 0 and the Open exception text.
            ErroreFunzione_internal = True
        End If

    End Sub


End Class

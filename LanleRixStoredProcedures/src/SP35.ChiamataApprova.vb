' Runs two stored procedures that act on a record keyed by SIDOrganizzazione, SIDTipoChiamata,
' AnnoRiferimento and NumeroChiamata. One of them is offered in both a blocking and a non-blocking
' form, and all results go into the class's shared instance fields rather than a return value.
' Each method follows the same steps: resolve the procedure name from Schema_internal, open its
' own connection, confirm the object exists in sysobjects, bind the same leading output and input
' parameters, execute, then map the @Ritorno output into ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. The _ASYNC methods start the command with
' BeginExecuteNonQuery and poll it through a helper SP object, cancelling it when the wait runs
' out. Every call overwrites the same fields, so a caller must read them after one call and before
' starting the next.
Imports System.Data.SqlClient

Partial Public Class SP35
    Friend Sub SPChiamataMiaRimuoviWorkinfo350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal Data As Date, ByVal SIDUnico As System.Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean
        Dim Risultato As System.IAsyncResult
        ' Helper whose wait and cancel methods drive the asynchronous execution below; it is built
        ' with the class's connection timeout.
        Dim Funzioni As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' The resolved name is kept in a shared field because the existence check, the command
        ' text and the error-text lookup all reuse it.
        NomeComando_internal = Schema_internal.OggettoDataBase(LanleRix.StoredProcedures.CodiceOggetto35.SPChiamataMiaRimuoviWorkinfo).NomeOggetto
        ' Resetting the result fields first keeps a flag or code left by an earlier call from
        ' leaking into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        'Creo la connessione
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        'Apro la connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore_internal = ex.Message
        End Try
        'In caso di errore esco
        If SwErrore = True Then
            ' A failed open exits directly without reaching ChiudiConnessione, leaving
            ' NumeroErrore_internal at 0 and the driver's message in StringaErrore_internal.
            ErroreFunzione_internal = True
            Exit Sub
        End If
        'Controllo che esista la SP
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id resolves the bracketed dbo-qualified name, so for a name X the parameter is
        ' [dbo].[X]; a row comes back only if such an object exists in the connected database.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        ' When the existence query itself throws, control skips straight to closing the connection
        ' without touching the reader.
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        With TabellaSQL_internal
            ' Any row counts as present; no row sets the version resource message while
            ' NumeroErrore_internal stays 0, so only the flag and text report this case.
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader is closed before the procedure command runs on the same connection, since
            ' a connection allows one open reader at a time unless multiple active result sets are
            ' enabled.
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Definisco il command che dovrà eseguirmi la stored procedure
        Try
            Comando = New SqlCommand(NomeComando_internal, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        'In caso di errore esco
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Valore di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno is bound as an Output parameter, not a ReturnValue, so its value must come from
        ' an OUTPUT argument with that name in the procedure.
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
        'Parametro di output stringa errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Size 4000 bounds the message text the procedure can hand back through this output.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
        'Parametro di input test diritti di esecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        'Parametro di input Organizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        'Parametro di input tipo chiamata
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        'Parametro di input anno riferimento
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        'Parametro di input numero chiamata
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        'Parametro di input data creazione
        NomeParametroSQL_internal = "@DataCreazione"
        TipoParametroSQL_internal = SqlDbType.DateTime
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = Data

        'Parametro di input Id unico
        NomeParametroSQL_internal = "@SIDUnico"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDUnico

        'Eseguo la stored procedure
        Try
            ' Exceptions raised while starting the command are recorded as 1001; this positive
            ' code comes with ErroreFunzione_internal True, so callers must test the flag rather
            ' than the sign of the number.
            Risultato = Comando.BeginExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        ' The wait below converts AsyncQueryTimeOut_internal with CShort outside any Try, so the
        ' limit must fit a Short (at most 32767) or an OverflowException leaves this method.
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Ora sono in attesa del completamento (al massimo aspetto il tempo di time-out)
        If Funzioni.AttendiRitardoQueryAsincrona(Risultato, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
            'Il thread si è completato
            Try
                ' Reached only when the wait helper returned True; EndExecuteNonQuery completes
                ' the operation and fills the output parameters, and an error raised inside the
                ' procedure surfaces here as 1001.
                Comando.EndExecuteNonQuery(Risultato)
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
            'Leggo il valore di ritorno
            Try
                ' The Object value is converted implicitly to Integer; a DBNull or unconvertible
                ' value throws and is recorded as -1, a code the lookup below skips.
                NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try
            'Leggo stringa errore
            Try
                ' If reading or converting the output text fails, StringaErrore_internal is
                ' cleared rather than left holding an earlier message.
                StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try
            'Controllo se ho errori di ritorno
            If NumeroErrore_internal > 0 Then
                'Tutto ok non mi sono arrivati errori
                ErroreFunzione_internal = False
            Else
                'Segnalo errore
                ErroreFunzione_internal = True
                'Se esiste il parametro stringaerrore lo riporto altrimenti riporto la stringa da tabella errori
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' Example: @Ritorno 0 or -5 is an error whose text is replaced by the table
                    ' text for that procedure and code; -1 and -2 keep the text already held; a
                    ' positive value such as 7 is success and no lookup is made.
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        Else
            ' When the wait gives up, the running command is cancelled through the helper, and
            ' -1002 with the timeout resource message separates this case from execution errors
            ' (1001) and read failures (-1).
            Funzioni.AnnullaQueryAsincrona(Comando, Risultato)
            'Il thread è andato in time-out
            ErroreFunzione_internal = True
            NumeroErrore_internal = -1002
            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
        End If
ChiudiConnessione:
        ' Every GoTo exit after a successful open lands here, so the connection is closed on
        ' execution errors, on a missing procedure and on timeout alike.
        Connessione.Close()
    End Sub
    Friend Sub SPChiamataApprova350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        NomeComando_internal = Schema_internal.OggettoDataBase(LanleRix.StoredProcedures.CodiceOggetto35.SPChiamataApprova).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        'Creo la connessione
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean
        'Apro la connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore_internal = ex.Message
        End Try
        'In caso di errore esco
        If SwErrore = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If
        'Controllo che esista la SP
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        ' The sysobjects lookup matches any object type with that name, not only procedures, so
        ' the check confirms the name exists but not what kind of object it is.
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' In the missing-object case the command is never built and no procedure code is
                ' read, so the caller gets the resource text with code 0.
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        ' Both the existence failure and a query exception share this exit, so the flag alone does
        ' not tell them apart; the text does.
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Definisco il command che dovrà eseguirmi la stored procedure
        Try
            Comando = New SqlCommand(NomeComando_internal, Connessione)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        'In caso di errore esco
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Valore di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
        'Parametro di output stringa errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
        'Parametro di input test diritti di esecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        'Parametro di input Organizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        'Parametro di input tipo chiamata
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        'Parametro di input anno riferimento
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        'Parametro di input numero chiamata
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        'Parametro di input testo workinfo
        NomeParametroSQL_internal = "@TestoWorkinfo"
        ' No Size is set, so the parameter is sized from the value; being VarChar, the text is
        ' sent as non-Unicode, unlike the NVarChar error output.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Leading and trailing blanks are removed before sending, so "  note  " is sent as "note".
        ' A Nothing TestoWorkinfo is sent as an empty string.
        Comando.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim

        'Parametro di input Tipo Workinfo
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic


        'Eseguo la stored procedure
        Try
            ' Runs synchronously; any exception, including errors raised inside the procedure, is
            ' recorded as 1001 and the output parameters are then not read.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Leggo il valore di ritorno
        Try
            ' Same implicit conversion and -1 fallback as in the asynchronous methods.
            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        'Leggo stringa errore
        Try
            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try
        'Controllo se ho errori di ritorno
        If NumeroErrore_internal > 0 Then
            'Tutto ok non mi sono arrivati errori
            ErroreFunzione_internal = False
        Else
            'Segnalo errore
            ErroreFunzione_internal = True
        End If

        ' This lookup sits outside the error branch, so it also runs for success codes: @Ritorno 3
        ' gives ErroreFunzione_internal False with StringaErrore_internal set to the table text
        ' for code 3, while -1 and -2 keep the text already read.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            'Riporto la stringa da tabella errori
            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If
ChiudiConnessione:
        ' No asynchronous wait exists here, so there is no cancellation path; normal completion
        ' and every GoTo exit close the connection at this point.
        Connessione.Close()
    End Sub

    Friend Sub SPChiamataApprova350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean
        Dim Risultato As System.IAsyncResult
        ' The result of AttendiRitardoQueryAsincrona on this helper decides between reading
        ' outputs and cancelling the command.
        Dim Funzioni As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        NomeComando_internal = Schema_internal.OggettoDataBase(LanleRix.StoredProcedures.CodiceOggetto35.SPChiamataApprova).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        'Creo la connessione
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        'Apro la connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore_internal = ex.Message
        End Try
        'In caso di errore esco
        If SwErrore = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If
        'Controllo che esista la SP
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        ' The existence query reuses Comando, which is replaced by the procedure command once the
        ' check passes.
        Comando = New SqlCommand(StringaSQL_internal, Connessione)
        Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
        Try
            TabellaSQL_internal = Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' The procedure is absent here, so the flag is set, the code stays 0 and the text
                ' comes from resources; no procedure command is built.
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Definisco il command che dovrà eseguirmi la stored procedure
        Try
            Comando = New SqlCommand(NomeComando_internal, Connessione)
            ' Command construction is guarded so a failure here still routes through the label
            ' that closes the connection.
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        'In caso di errore esco
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Valore di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' The output direction lets the value set by the procedure be read back after
        ' EndExecuteNonQuery.
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
        'Parametro di output stringa errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
        'Parametro di input test diritti di esecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        'Parametro di input Organizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        'Parametro di input tipo chiamata
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        'Parametro di input anno riferimento
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        'Parametro di input numero chiamata
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        'Parametro di input testo workinfo
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Nothing becomes an empty string and surrounding blanks are stripped before binding,
        ' matching the blocking form so both variants send identical text.
        Comando.Parameters(NomeParametroSQL_internal).Value = If(TestoWorkinfo, "").Trim

        'Parametro di input Tipo Workinfo
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

        'Eseguo la stored procedure
        Try
            ' Only starts the command and returns at once; the IAsyncResult is what the wait
            ' helper polls and what EndExecuteNonQuery must later receive.
            Risultato = Comando.BeginExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
        'Ora sono in attesa del completamento (al massimo aspetto il tempo di time-out)
        If Funzioni.AttendiRitardoQueryAsincrona(Risultato, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) = True Then
            'Il thread si è completato
            Try
                ' Must receive the same IAsyncResult to finish the operation and populate outputs;
                ' procedure errors raised on the server surface here and become 1001.
                Comando.EndExecuteNonQuery(Risultato)
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = True Then GoTo ChiudiConnessione
            'Leggo il valore di ritorno
            Try
                ' For example @Ritorno 12 marks success, while 0 or a negative value other than -1
                ' or -2 marks an error and triggers the lookup below.
                NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try
            'Leggo stringa errore
            Try
                ' A failed read of the message clears it, so the lookup or an empty string decides
                ' what the caller sees.
                StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try
            'Controllo se ho errori di ritorno
            If NumeroErrore_internal > 0 Then
                'Tutto ok non mi sono arrivati errori
                ErroreFunzione_internal = False
            Else
                'Segnalo errore
                ErroreFunzione_internal = True
                'Se esiste il parametro stringaerrore lo riporto altrimenti riporto la stringa da tabella errori
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' The lookup is keyed by procedure name and code; it is skipped for -1 and -2
                    ' so the text already in StringaErrore_internal survives.
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        Else
            ' Cancellation receives both the command and the pending IAsyncResult, so the command
            ' stops before its connection is closed below.
            Funzioni.AnnullaQueryAsincrona(Comando, Risultato)
            'Il thread è andato in time-out
            ErroreFunzione_internal = True
            NumeroErrore_internal = -1002
            ' The code and resource text are set after cancelling, so a caller sees -1002
            ' regardless of what the cancelled command had done.
            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
        End If
ChiudiConnessione:
        ' Closing here also releases the connection after a cancelled command; a failed open never
        ' reaches this label.
        Connessione.Close()
    End Sub
End Class

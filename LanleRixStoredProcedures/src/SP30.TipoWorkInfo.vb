' Calls the stored procedures that create or modify, and that delete, a work-info type for an
' organization on a given server and database. Each routine resolves the procedure name from
' Schema, opens a connection and checks in Sysobjects that the procedure exists. It then runs the
' procedure with output parameters @Ritorno and @StringaErrore and reports back through the
' class-level fields ErroreFunzione, NumeroErrore and StringaErrore, which callers read after the
' call. The 302 routines turn the return code into a message with their own Select Case, while the
' 303 routines pass it to StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni30

Partial Public Class SP30

    ''' <summary>
    ''' Create-or-modify call that builds its messages locally: 1 and 2 are success codes, and -3 to
    ''' -8 map to fixed resource texts.
    ''' </summary>
    Friend Sub SPTipoWorkInfoCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal WorkInfo As System.Guid, ByVal Descrizione As String)

    Dim ConnessioneSQL As SqlConnection
    Dim ProgrammaSQL As SqlCommand
    Dim ErroreTrappola As Exception

        ' NomeComando is used three times: in the Sysobjects existence check, as the command text,
        ' and inside the fallback error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoWorkInfoCreaOModifica).NomeOggetto

        ' Resets the shared result fields so values left over from an earlier call cannot leak
        ' into this one.
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        ' If the connection cannot be opened, control jumps to Errore rather than Uscita, so Close
        ' is never called. NumeroErrore stays 0 and StringaErrore holds the exception message.
        Try
            ConnessioneSQL.Open()
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Errore
        End Try

        ' Looks up the object id of [dbo].[NomeComando]. The name goes in as a parameter, and the
        ' query returns no row when the procedure is absent from this database.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ProgrammaSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ProgrammaSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ProgrammaSQL.ExecuteReader
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        ' One or more rows means the procedure exists. Otherwise a "not available for this
        ' version" message is set and the call stops before running anything.
        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the same connection runs the next command, because
            ' SqlClient allows only one open reader per connection unless MARS is enabled.
            .Close()
        End With

        If ErroreFunzione Then GoTo Uscita

        Try
            ' Reuses ProgrammaSQL for the procedure itself, with its name as the command text.
            ProgrammaSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ProgrammaSQL.CommandType = CommandType.StoredProcedure
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        ' @Ritorno receives the procedure's result code, which drives both ErroreFunzione and the
        ' message chosen below.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' An output NVarChar parameter needs an explicit Size. With size 0, SqlClient rejects the
        ' command before it reaches the server.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = WorkInfo

        NomeParametroSQL = "@DescrizioneTipoWorkInfo"
        ' The description is sent as VarChar, not Unicode NVarChar. Its length is not set, so it
        ' is inferred from the value.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = Descrizione

        ' A failed execution sets NumeroErrore to 1001, a value none of the procedure's mapped
        ' codes use, and keeps the exception text.
        Try
            ProgrammaSQL.ExecuteNonQuery()
        Catch ErroreTrappola
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        NumeroErrore = ProgrammaSQL.Parameters("@Ritorno").Value
        ' If the procedure leaves @StringaErrore as NULL, the DBNull value cannot be cast to
        ' String. The exception is caught and the message becomes empty.
        Try
            StringaErrore = CType(ProgrammaSQL.Parameters("@StringaErrore").Value, String)
        Catch ErroreTrappola
            StringaErrore = ""
        End Try

        ' Only positive codes count as success. Zero and every negative code set ErroreFunzione.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Example: a return of 0 sets ErroreFunzione, falls to Case Else and gives the
        ' unspecified-error text followed by " (name [0])". A return of 5 leaves ErroreFunzione
        ' False but still gets that same fallback text with [5].
        Select Case NumeroErrore
            Case -2, -1
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -4
                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
        End Select

' Every path taken after a successful Open ends here, so the connection is closed whether the call
' succeeded or failed.
Uscita:

        ConnessioneSQL.Close()

        ' Exit Sub keeps the success path from falling through into the Errore block.
        Exit Sub

' Reached only when Open failed, so no Close is needed here.
Errore:
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Same flow as the 302 create-or-modify routine. The only change is that the message for the
    ''' return code comes from StringaDescrizioneErrore30 instead of a local Select Case.
    ''' </summary>
    Friend Sub SPTipoWorkInfoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal WorkInfo As System.Guid, ByVal Descrizione As String)

    Dim ConnessioneSQL As SqlConnection
    Dim ProgrammaSQL As SqlCommand
    Dim ErroreTrappola As Exception

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoWorkInfoCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' Opening, the existence check and the parameter setup below follow the same order as in
        ' the 302 routine, and the same early exits apply.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Errore
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ProgrammaSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ProgrammaSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ProgrammaSQL.ExecuteReader
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        ' A missing procedure leaves ErroreFunzione True and NumeroErrore 0, with the version
        ' message in StringaErrore.
        If ErroreFunzione Then GoTo Uscita

        Try
            ProgrammaSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ProgrammaSQL.CommandType = CommandType.StoredProcedure
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Without this Size the output parameter is rejected, as in the 302 routine.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = WorkInfo

        NomeParametroSQL = "@DescrizioneTipoWorkInfo"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = Descrizione

        Try
            ProgrammaSQL.ExecuteNonQuery()
        Catch ErroreTrappola
            ErroreFunzione = True
            ' 1001 marks an execution exception and skips the code-to-message step below, so
            ' StringaErrore keeps the exception text.
            NumeroErrore = 1001
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        NumeroErrore = ProgrammaSQL.Parameters("@Ritorno").Value
        Try
            StringaErrore = CType(ProgrammaSQL.Parameters("@StringaErrore").Value, String)
        Catch ErroreTrappola
            StringaErrore = ""
        End Try

        ' Positive return codes mean success, the same rule the 302 routine uses.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' For -1 and -2 the procedure's own @StringaErrore text is kept. Every other code, success
        ' codes included, gets its text from StringaDescrizioneErrore30 using the procedure name
        ' and the code.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
        End If

Uscita:

        ' Every path taken after the connection opened ends here.
        ConnessioneSQL.Close()

        Exit Sub

Errore:
        ' Reached only on a failed Open. The connection was never opened, so nothing is closed.
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Delete call with local message mapping. It passes only the organization and work-info
    ''' identifiers, and only return code 1 has a success message.
    ''' </summary>
    Friend Sub SPTipoWorkInfoElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal WorkInfo As System.Guid)

    Dim ConnessioneSQL As SqlConnection
    Dim ProgrammaSQL As SqlCommand
    Dim ErroreTrappola As Exception

        ' Resolves the delete procedure's name, which differs from the create-or-modify one used
        ' above.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoWorkInfoElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        ' A failure to open the connection goes straight to Errore, so Close is skipped.
        Try
            ConnessioneSQL.Open()
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Errore
        End Try

        ' Same existence check as the create routines. A delete procedure absent from this
        ' database version stops the call with the version message.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ProgrammaSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ProgrammaSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ProgrammaSQL.ExecuteReader
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closes the reader so the connection is free for the procedure call.
            .Close()
        End With

        If ErroreFunzione Then GoTo Uscita

        Try
            ProgrammaSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ProgrammaSQL.CommandType = CommandType.StoredProcedure
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        ' Result code slot, seeded with 0 and read back after execution.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' An explicit Size is needed on this output NVarChar parameter.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = WorkInfo

        Try
            ProgrammaSQL.ExecuteNonQuery()
        Catch ErroreTrappola
            ErroreFunzione = True
            ' Execution exceptions are reported as code 1001 with the exception message.
            NumeroErrore = 1001
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        NumeroErrore = ProgrammaSQL.Parameters("@Ritorno").Value
        ' A NULL @StringaErrore fails the String cast and is turned into an empty message.
        Try
            StringaErrore = CType(ProgrammaSQL.Parameters("@StringaErrore").Value, String)
        Catch ErroreTrappola
            StringaErrore = ""
        End Try

        ' Any positive code counts as success for the delete as well.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        Select Case NumeroErrore
            ' For -2 and -1 no branch runs, so StringaErrore keeps the text the procedure returned
            ' in @StringaErrore, as in the create variant.
            Case -2, -1
            ' Only 1 gets the deleted-successfully text. A positive code such as 2 keeps
            ' ErroreFunzione False but falls to the unspecified-error text with "[2]".
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -4
                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato + " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
        End Select

' Closes the connection on every path that got past Open.
Uscita:

        ConnessioneSQL.Close()

        Exit Sub

' Handles only the failed-Open path, where there is no connection to close.
Errore:
        ErroreFunzione = True

    End Sub

    ''' <summary>
    ''' Delete counterpart of the 303 create-or-modify routine. Its flow matches the 302 delete, but
    ''' messages come from StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPTipoWorkInfoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal WorkInfo As System.Guid)

    Dim ConnessioneSQL As SqlConnection
    Dim ProgrammaSQL As SqlCommand
    Dim ErroreTrappola As Exception

        ' Resolves the delete procedure's name for the existence check and the call.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoWorkInfoElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Errore
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        ProgrammaSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
        ProgrammaSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ProgrammaSQL.ExecuteReader
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        ' With no row the procedure is treated as unavailable, and the call ends at Uscita.
        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        If ErroreFunzione Then GoTo Uscita

        Try
            ProgrammaSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ProgrammaSQL.CommandType = CommandType.StoredProcedure
        Catch ErroreTrappola
            ErroreFunzione = True
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' An explicit Size is needed on this output NVarChar parameter.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDTipoWorkInfo"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ProgrammaSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ProgrammaSQL.Parameters(NomeParametroSQL).Value = WorkInfo

        Try
            ProgrammaSQL.ExecuteNonQuery()
        Catch ErroreTrappola
            ErroreFunzione = True
            ' Execution exceptions bypass the description lookup, so the exception message is
            ' returned.
            NumeroErrore = 1001
            StringaErrore = ErroreTrappola.Message
            GoTo Uscita
        End Try

        NumeroErrore = ProgrammaSQL.Parameters("@Ritorno").Value
        Try
            ' NULL from the procedure becomes an empty StringaErrore through the caught cast
            ' exception.
            StringaErrore = CType(ProgrammaSQL.Parameters("@StringaErrore").Value, String)
        Catch ErroreTrappola
            StringaErrore = ""
        End Try

        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If

        ' Codes -1 and -2 keep the procedure's own text. Every other code, including 1 on a
        ' successful delete, is described by StringaDescrizioneErrore30.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
        End If

Uscita:

        ' Closes the connection on every path that got past Open.
        ConnessioneSQL.Close()

        Exit Sub

Errore:
        ' Only reached after a failed Open, where ErroreFunzione is already set.
        ErroreFunzione = True

    End Sub

End Class

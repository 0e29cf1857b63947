' Creates, updates and deletes workstation records by calling two stored procedures on a SQL
' Server database chosen by server and database name. Each method resolves the procedure name from
' the schema table, opens its own connection and checks sysobjects that the procedure exists. It
' then passes the hierarchy of GUIDs from organisation down to workstation, and turns the
' procedure's @Ritorno code into the class-level fields ErroreFunzione, NumeroErrore and
' StringaErrore. Callers read those fields after each call, because the methods return nothing,
' and every call overwrites them.
Partial Public Class SP25

    Friend Sub NuovaPostazione(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid, Piano As Guid, Room As Guid, Postazione As Guid, Descrizione As String, Telefono As String, EMail As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPostazioneCreaOModifica).NomeOggetto

        ' Resets the shared result fields so that values from a previous call do not leak into
        ' this one.
        ErroreFunzione = False
        NumeroErrore = 0

        '*** La Connessione al Database
        Dim ConnessioneDataBase As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        ' If Open fails, control jumps to ErroreConnessione, which only raises ErroreFunzione;
        ' NumeroErrore stays 0 and StringaErrore holds the exception text.
        Try
            ConnessioneDataBase.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreConnessione
        End Try
        '*** La stringa SQL che controlla la procedura nel database
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneDataBase)
        ' object_id needs the schema-qualified, bracketed name, so the name is wrapped as
        ' [dbo].[name]; it is sent as a parameter rather than concatenated into the SQL text.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo EsciDallaFunzione
        End Try
        With TabellaSQL
            ' A row means the procedure exists in this database; no row means this database lacks
            ' it, so execution is skipped and a version message is reported instead.
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the same connection runs the stored procedure,
            ' otherwise the next command on it fails with an open-reader error.
            .Close()
        End With

        If ErroreFunzione = True Then
            GoTo Errore
        End If

        Try
            ' The same Comando variable is reused, now pointing at the procedure by name instead
            ' of the sysobjects query.
            Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneDataBase)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo EsciDallaFunzione
        End Try

        NomeParametroSQL = "@Ritorno"
        ' @Ritorno is InputOutput and seeded with 0; the procedure writes its status code into it,
        ' and that code is read back after execution.
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Comando.Parameters(NomeParametroSQL).Value = 0
        Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione
        NomeParametroSQL = "@SIDArea"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Area
        NomeParametroSQL = "@SIDSito"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Sito
        NomeParametroSQL = "@SIDBuilding"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Building
        NomeParametroSQL = "@SIDPiano"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Piano
        NomeParametroSQL = "@SIDRoom"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Room
        NomeParametroSQL = "@SIDPostazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Postazione
        NomeParametroSQL = "@DescrizionePostazione"
        ' No size is given for the VarChar parameters, so SqlClient derives the length from each
        ' string value at execution time.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Descrizione
        NomeParametroSQL = "@Telefono"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Telefono
        NomeParametroSQL = "@EMail"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = EMail


        Try
            ' Any exception from the procedure is reported with the fixed code 1001, which is
            ' distinct from every status code handled in the Select below.
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Errore
        End Try

        ' The SmallInt output is converted to NumeroErrore; from here on, success depends only on
        ' the sign of this value.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        ' Only positive codes count as success; for example 2 gives ErroreFunzione False, while 0
        ' or -5 give True.
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' This mapping of negative codes holds only for the create-or-modify procedure: here -8
        ' means the object does not exist and -6 means the parent does not exist.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Oggetto_creato_correttamente
            Case Is = -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
            Case Is = -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case Is = -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case Is = -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case Is = -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
            Case Is = -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case Is = -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case Is = -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                ' Unmapped codes still produce a message; for example a return of 0 gives the
                ' unspecified-error text followed by "(name [0])". A return of 3 lands here too,
                ' yet ErroreFunzione stays False because 3 is positive.
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
' The labels are entered only by GoTo or by falling through from the Select; each of the first two
' closes the connection and exits, so control never falls into ErroreConnessione.
EsciDallaFunzione:
        ConnessioneDataBase.Close()
        Exit Sub
Errore:
        ConnessioneDataBase.Close()
        Exit Sub
' Reached only when Open failed, so there is no open connection to close here.
ErroreConnessione:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Runs the delete workstation procedure with the same hierarchy of GUIDs as NuovaPostazione,
    ''' but without description, phone or e-mail.
    ''' </summary>
    Friend Sub EliminaPostazione(Server As String, DataBase As String, Organizzazione As Guid, Area As Guid, Sito As Guid, Building As Guid, Piano As Guid, Room As Guid, Postazione As Guid)

        ' The name comes from a different schema code than the create procedure, so the sysobjects
        ' check below tests for the delete procedure specifically.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPostazioneElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        '*** La Connessione al Database
        Dim ConnessioneDataBase As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Try
            ConnessioneDataBase.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            GoTo ErroreConnessione
        End Try
        '*** La stringa SQL che controlla la procedura nel database
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneDataBase)
        ' As in NuovaPostazione, the bracketed dbo name is passed as a parameter to object_id.
        Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo EsciDallaFunzione
        End Try
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing the reader here frees the connection for the procedure call that follows.
            .Close()
        End With

        If ErroreFunzione = True Then
            GoTo Errore
        End If

        Try
            Comando = New SqlClient.SqlCommand(NomeComando, ConnessioneDataBase)
            Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo EsciDallaFunzione
        End Try

        ' The parameter names and order match NuovaPostazione up to @SIDPostazione, so both
        ' procedures share the same key signature.
        NomeParametroSQL = "@Ritorno"
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Comando.Parameters(NomeParametroSQL).Value = 0
        Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione
        NomeParametroSQL = "@SIDArea"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Area
        NomeParametroSQL = "@SIDSito"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Sito
        NomeParametroSQL = "@SIDBuilding"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Building
        NomeParametroSQL = "@SIDPiano"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Piano
        NomeParametroSQL = "@SIDRoom"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Room
        NomeParametroSQL = "@SIDPostazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Postazione

        Try
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' A failed execution again sets 1001, with the driver's exception text as the message.
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Errore
        End Try

        ' As in NuovaPostazione, only a positive @Ritorno counts as success; the only positive
        ' code mapped below is 1.
        NumeroErrore = Comando.Parameters("@Ritorno").Value
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' The negative codes carry different meanings than in NuovaPostazione: -8 means the object
        ' is not empty, -7 means it does not exist and -6 means it is a system object. Code 2 is
        ' not mapped here and falls to Case Else.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case Is = -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case Is = -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
            Case Is = -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case Is = -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case Is = -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case Is = -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case Is = -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                ' For example, a return of -9 gives ErroreFunzione True and a message ending in
                ' "(name [-9])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
EsciDallaFunzione:
        ConnessioneDataBase.Close()
        Exit Sub
Errore:
        ConnessioneDataBase.Close()
        Exit Sub
' Reached only after a failed Open; it sets the error flag and leaves NumeroErrore at 0.
ErroreConnessione:
        ErroreFunzione = True
    End Sub


End Class

' Runs database stored procedures to delete a contract and to create or modify a contract
' priority, with one routine per procedure version. Every routine follows the same path: open a
' connection, confirm in sysobjects that the procedure exists, build a stored-procedure command
' whose output @Ritorno carries a status code, execute it, then turn the code into message text.
' Nothing is returned; callers read ErroreFunzione, NumeroErrore and StringaErrore after the call,
' and each routine also overwrites the shared NomeComando, StringaSQL, TabellaSQL and parameter
' variables. A positive code means success, zero or negative means failure, and 1001 marks an
' exception thrown while executing.
Imports System.Data.SqlClient
Imports LanleRix.Functions.SmartDispatcher.Languages.LanguageManager
Imports LanleRix.Functions.SmartDispatcher.Enumerations

Partial Public Class SP30

    ''' <summary>
    ''' Deletes a contract through the procedure named for CodiceOggetto30.SPContrattoElimina,
    ''' passing only the organization and contract IDs. This variant gets no message back from the
    ''' procedure, so all outcome text comes from the local code table below, where codes -10 to -13
    ''' name the child table whose deletion failed.
    ''' </summary>
    Friend Sub SPContrattoElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPContrattoElimina).NomeOggetto
        ' Resetting the state first keeps values from an earlier call out of this one;
        ' NumeroErrore stays 0 on every failure that happens before the procedure runs, such as a
        ' missing procedure.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim MyConnection As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' If the connection cannot open, the routine leaves at once with the exception text;
            ' nothing is open, so the jump to Fine and its Close is not needed.
            MyConnection.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        ' Looks the procedure up by name in sysobjects under the dbo schema; no row means this
        ' database lacks the procedure, and the routine stops with the not-available message
        ' instead of attempting the call.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
        Dim MyCommand As New SqlCommand(StringaSQL, MyConnection)

        Try
            TabellaSQL = MyCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try
        With TabellaSQL
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader is closed before the procedure call because the same connection runs the
            ' next command, and a connection with an open data reader cannot start another one.
            .Close()
        End With
        If ErroreFunzione Then GoTo Fine

        Try
            ' The lookup command is replaced by one on the same connection;
            ' CommandType.StoredProcedure makes NomeComando be taken as a procedure name rather
            ' than SQL text.
            MyCommand = New SqlCommand(NomeComando, MyConnection)
            MyCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        ' @Ritorno is the status channel: declared as output, its value after execution drives
        ' both ErroreFunzione and the message chosen below.
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDContratto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Contratto

        Try
            ' Any exception from the call, such as a SqlException raised by the procedure, is
            ' recorded as code 1001 with the exception text, a value outside the procedure's own
            ' codes.
            MyCommand.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NumeroErrore = MyCommand.Parameters("@Ritorno").Value
        ' Only a positive code counts as success; for example, a return of 0 sets ErroreFunzione
        ' to True and, having no case of its own, yields the unspecified-error text with the
        ' procedure name and "[0]" appended.
        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        ' Each failure code maps to a localized resource; for example, -13 gives the
        ' table-deletion error followed by " ContrattiDatiGrafico". The numbering belongs to this
        ' procedure version: -9 here means assignment to a support call, while the 302 variant
        ' uses -12 for that.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -13
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiDatiGrafico"
            Case -12
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiCopertura"
            Case -11
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiCoperturaPeriodi"
            Case -10
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiPriorità"
            Case -9
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_contratto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
' Every path after a successful Open ends here, so the connection is closed on success and on each
' handled failure.
Fine:
        MyConnection.Close()
    End Sub

    Friend Sub SPContrattoElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPContrattoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim MyConnection As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
        Dim MyCommand As New SqlCommand(StringaSQL, MyConnection)

        Try
            TabellaSQL = MyCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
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
        If ErroreFunzione Then GoTo Fine

        Try
            MyCommand = New SqlCommand(NomeComando, MyConnection)
            MyCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' An NVarChar output parameter needs an explicit size to hold the returned text; 4000 is
        ' the largest length of a non-max nvarchar.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDContratto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Contratto

        Try
            MyCommand.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NumeroErrore = MyCommand.Parameters("@Ritorno").Value
        ' The procedure's message is read before the case selection so that the -1 case can keep
        ' it; if reading or converting the output fails, the message falls back to empty.
        Try
            StringaErrore = MyCommand.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try
        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        Select Case NumeroErrore
            ' -1 has its own empty branch so it does not fall to Else. The message then stays as
            ' the procedure returned it in @StringaErrore.
            Case -1
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
            ' These codes do not line up with the 300 variant: -9 is now the hardware-object
            ' assignment and -8 the missing object, so the texts must stay in step with this
            ' procedure version.
            Case -12
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
            Case -11
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_servizio_enterprise
            Case -10
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione
            Case -9
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_contratto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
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
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
Fine:
        MyConnection.Close()
    End Sub

    ''' <summary>
    ''' Third deletion variant with the same parameters as 302; instead of a local code table it
    ''' gets the text for each code from FunzioniComuni30.StringaDescrizioneErrore30, passing the
    ''' procedure name and the code.
    ''' </summary>
    Friend Sub SPContrattoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPContrattoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim MyConnection As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
        Dim MyCommand As New SqlCommand(StringaSQL, MyConnection)

        Try
            TabellaSQL = MyCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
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
        If ErroreFunzione Then GoTo Fine

        Try
            MyCommand = New SqlCommand(NomeComando, MyConnection)
            MyCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDContratto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Contratto

        Try
            MyCommand.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        ' As in 302, the procedure's own message is captured first, with an empty fallback if it
        ' cannot be read.
        NumeroErrore = MyCommand.Parameters("@Ritorno").Value
        Try
            StringaErrore = MyCommand.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try

        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        ' Codes -1 and -2 keep the message the procedure wrote into @StringaErrore; every other
        ' code, success included, has it replaced by the looked-up text. For example, a return of
        ' -5 discards the procedure's message.
        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
        End If
Fine:
        MyConnection.Close()
    End Sub

    ''' <summary>
    ''' Creates or modifies a priority under a contract, sending the organization, contract and
    ''' priority IDs, a description, and response and fix times in minutes. Success comes back as 1
    ''' for a created object and 2 for a modified one.
    ''' </summary>
    Friend Sub SPPrioritàCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Descrizione As String, ByVal MinutiResponse As Integer, ByVal MinutiFix As Integer)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPrioritàCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim MyConnection As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            Exit Sub
        End Try

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"
        Dim MyCommand As New SqlCommand(StringaSQL, MyConnection)

        Try
            TabellaSQL = MyCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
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
        If ErroreFunzione Then GoTo Fine

        Try
            MyCommand = New SqlCommand(NomeComando, MyConnection)
            MyCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDContratto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Contratto

        NomeParametroSQL = "@SIDPriorità"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Priorità

        NomeParametroSQL = "@DescrizionePriorità"
        ' No size is set on this VarChar parameter, so ADO.NET takes the size from the description
        ' value passed in.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = Descrizione

        NomeParametroSQL = "@MinutiResponse"
        ' Both minute values are Integer in the signature but are sent as SmallInt, so they must
        ' lie between -32768 and 32767.
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = MinutiResponse

        NomeParametroSQL = "@MinutiFix"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = MyCommand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        MyCommand.Parameters(NomeParametroSQL).Value = MinutiFix

        Try
            MyCommand.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            GoTo Fine
        End Try

        ' The procedure's message is captured before the case selection so that codes -2 and -1
        ' can keep it.
        NumeroErrore = MyCommand.Parameters("@Ritorno").Value
        Try
            StringaErrore = MyCommand.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore = ""
        End Try

        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        ' Codes -2 and -1 have empty branches so the procedure's own @StringaErrore text survives;
        ' -6 reports that the parent object does not exist, a code the deletion variants do not
        ' use.
        Select Case NumeroErrore
            Case -2
            Case -1
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
' Shared exit point: the connection is closed here after success, after a missing procedure, and
' after a failed command build or execution.
Fine:
        MyConnection.Close()
    End Sub

End Class

' Four methods run stored procedures that create or modify a record: two for a coverage period and
' two for a support group. Each one opens its own connection, checks sysobjects to confirm that
' the procedure exists under dbo, binds the parameters, runs the procedure and reads the @Ritorno
' output into NumeroErrore. Results go back through state kept outside the methods
' (ErroreFunzione, NumeroErrore, StringaErrore), so a caller reads those fields after the call
' returns. A positive return code means success, and zero or a negative code means failure. 1001
' marks an exception raised while the command ran, and ErroreFunzione is then set even though the
' number is positive.
Imports System.Data.SqlClient
Partial Public Class SP30
  ''' <summary>
  ''' Passes one weekly coverage slot (weekday plus start and end time) for an organization,
  ''' contract and coverage to the procedure. It turns the numeric result into a message from
  ''' resources, keeping the procedure's own text only for the codes listed first in the Select.
  ''' </summary>
  Friend Sub SPPeriodoDiCoperturaCreaOModifica300(Server As String, DataBase As String, Organizzazione As System.Guid, Contratto As System.Guid, Copertura As System.Guid, GiornoDellaSettimana As Byte, OraInizio As System.DateTime, OraFine As System.DateTime)
    Dim ErroreDimensione As Boolean
    ' The procedure name comes from the schema table by object code, so both period variants call
    ' the same object name and differ only in how they build the message.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPeriodoDiCoperturaCreaOModifica).NomeOggetto
    ' Resetting the shared result fields here stops a previous call's error flag or code from
    ' showing through when this call stops early.
    ErroreFunzione = False
    NumeroErrore = 0
    Dim MIOCN As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim MIOCMD As SqlCommand
    ' A failed open sets only the local flag and the message; ErroreFunzione is raised later in
    ' the outer Else so that the caller still sees a failure.
    Try
      MIOCN.Open()
    Catch Errore As Exception
      ErroreDimensione = True
      StringaErrore = Errore.Message
    End Try
    If Not ErroreDimensione Then
      ' object_id returns NULL for an unknown name, so the query returns no rows when the
      ' procedure is absent from this database. The name travels as a parameter, not spliced into
      ' the SQL text.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      MIOCMD = New SqlCommand(StringaSQL, MIOCN)
      MIOCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = MIOCMD.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          ' Any row means the procedure exists. No row sets the "not available for this version"
          ' message and skips every later step, and the connection is still closed.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader has to be closed before the connection runs the next command, because an
          ' open SqlDataReader blocks further commands on the same connection.
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          ' MIOCMD is replaced here, so the parameters added below belong only to the
          ' stored-procedure call and not to the existence query.
          MIOCMD = New SqlCommand(NomeComando, MIOCN)
          MIOCMD.CommandType = CommandType.StoredProcedure
        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try
        If Not ErroreFunzione Then
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ' @Ritorno is seeded with 0 and declared Output, and after execution it carries the
          ' result code that decides success and the message.
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' A variable-length output parameter needs an explicit Size for ADO.NET to receive its
          ' value; 4000 is the largest non-max length for NVarChar.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' The value is set through a lookup by name on the collection, which returns the same
          ' parameter object just added as ParametroSQL.
          MIOCMD.Parameters(NomeParametroSQL).Value = Organizzazione
          NomeParametroSQL = "@SIDContratto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Contratto
          NomeParametroSQL = "@SIDCopertura"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Copertura
          NomeParametroSQL = "@GiornoDellaSettimana"
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' The Byte argument maps directly onto TinyInt (0 to 255). No weekday range is checked
          ' on the client, so values the procedure rejects come back as a return code.
          MIOCMD.Parameters(NomeParametroSQL).Value = GiornoDellaSettimana
          NomeParametroSQL = "@OraInizio"
          TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' SqlDbType.DateTime only accepts dates from 1753 onward. A DateTime.MinValue passed
          ' here makes ExecuteNonQuery throw, and that case is handled below as code 1001.
          MIOCMD.Parameters(NomeParametroSQL).Value = OraInizio
          NomeParametroSQL = "@OraFine"
          TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = OraFine
          Try
            MIOCMD.ExecuteNonQuery()
          Catch Errore As Exception
            ErroreFunzione = True
            ' 1001 separates a client-side execution exception from codes returned by the
            ' procedure. The sign check below is skipped on this path, so ErroreFunzione stays
            ' True even though 1001 is positive.
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try
          If Not ErroreFunzione Then
            NumeroErrore = MIOCMD.Parameters("@Ritorno").Value
            Try
              ' The procedure's message is taken as the default text. If the output value cannot
              ' be converted to a string, such as a database null, the message becomes empty and
              ' the method does not fail.
              StringaErrore = MIOCMD.Parameters("@StringaErrore").Value
            Catch ErroreRitorno As Exception
              StringaErrore = ""
            End Try
            ' Only a strictly positive code counts as success. For example 1 clears
            ' ErroreFunzione, while 0 or -5 sets it.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            Select Case NumeroErrore
              ' For these codes the text already read from @StringaErrore is left in place. The
              ' other codes swap it for a fixed resource message.
              Case -8, -1, 1
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Ora_di_inizio_periodo_successiva_o_uguale_all_ora_della_sua_fine
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' Any unmapped code gets a generic message carrying the procedure name and the
                ' number. For example, -9 ends in " (name [-9])", which lets the code be traced
                ' back to the procedure.
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If
      ' The connection is closed only when it was opened. When the open fails, the Else branch
      ' below only flags the error.
      MIOCN.Close()
    Else
      ErroreFunzione = True
    End If
  End Sub
  ''' <summary>
  ''' Same call and parameters as the 300 variant. The difference is that, apart from codes -1 and
  ''' -2, the message comes from a shared lookup keyed by procedure name and code, not from a local
  ''' Select.
  ''' </summary>
  Friend Sub SPPeriodoDiCoperturaCreaOModifica303(Server As String, DataBase As String, Organizzazione As System.Guid, Contratto As System.Guid, Copertura As System.Guid, GiornoDellaSettimana As Byte, OraInizio As System.DateTime, OraFine As System.DateTime)
    Dim ErroreDimensione As Boolean
    ' Uses the same schema object code as the 300 variant, so both variants resolve to the same
    ' procedure name.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPeriodoDiCoperturaCreaOModifica).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0
    Dim MIOCN As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim MIOCMD As SqlCommand
    Try
      MIOCN.Open()
    Catch Errore As Exception
      ErroreDimensione = True
      StringaErrore = Errore.Message
    End Try
    If Not ErroreDimensione Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      MIOCMD = New SqlCommand(StringaSQL, MIOCN)
      MIOCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = MIOCMD.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          ' Same existence check as above: no row means the procedure is missing from this
          ' database, and everything after it is skipped.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          MIOCMD = New SqlCommand(NomeComando, MIOCN)
          MIOCMD.CommandType = CommandType.StoredProcedure
        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try
        If Not ErroreFunzione Then
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Without this Size the NVarChar output could not be read back into StringaErrore below.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Organizzazione
          NomeParametroSQL = "@SIDContratto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Contratto
          NomeParametroSQL = "@SIDCopertura"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Copertura
          NomeParametroSQL = "@GiornoDellaSettimana"
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = GiornoDellaSettimana
          NomeParametroSQL = "@OraInizio"
          TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = OraInizio
          NomeParametroSQL = "@OraFine"
          TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = OraFine
          Try
            ' Failures from the server or the connection are caught here and reported as 1001 with
            ' the exception text, not as a procedure return code.
            MIOCMD.ExecuteNonQuery()
          Catch Errore As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try
          If Not ErroreFunzione Then
            NumeroErrore = MIOCMD.Parameters("@Ritorno").Value
            Try
              StringaErrore = MIOCMD.Parameters("@StringaErrore").Value
            Catch ErroreRitorno As Exception
              StringaErrore = ""
            End Try
            ' The sign rule matches the 300 variant: positive is success, and zero or negative is
            ' failure.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' For -1 and -2 the text written by the procedure is kept. Every other code, including
            ' success codes such as 1, is replaced by the shared description; for example, -5 gets
            ' whatever StringaDescrizioneErrore30 returns for this procedure and -5.
            If NumeroErrore <> -1 And NumeroErrore <> -2 Then
              StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If
          End If
        End If
      End If
      ' Reached on every path after a successful open, including when the procedure is missing or
      ' the execution fails.
      MIOCN.Close()
    Else
      ErroreFunzione = True
    End If
  End Sub
  Friend Sub SPGruppoSupportoCreaOModifica300(Server As String, DataBase As String, Organizzazione As System.Guid, GruppoSupporto As System.Guid, Descrizione As String)
    Dim ErroreDimensione As Boolean
    ' The procedure name is resolved from the support-group object code, shared with the 301
    ' variant.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGruppoSupportoCreaOModifica).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0
    Dim MIOCN As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim MIOCMD As SqlCommand
    Try
      MIOCN.Open()
    Catch Errore As Exception
      ErroreDimensione = True
      StringaErrore = Errore.Message
    End Try
    If Not ErroreDimensione Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      MIOCMD = New SqlCommand(StringaSQL, MIOCN)
      ' The name is wrapped as [dbo].[name] so that object_id looks only in the dbo schema.
      MIOCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = MIOCMD.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          MIOCMD = New SqlCommand(NomeComando, MIOCN)
          ' If building the command throws, the error is recorded and parameter binding and
          ' execution are skipped, but the connection is still closed below.
          MIOCMD.CommandType = CommandType.StoredProcedure
        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try
        If Not ErroreFunzione Then
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Organizzazione
          NomeParametroSQL = "@SIDGruppoSupporto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = GruppoSupporto
          NomeParametroSQL = "@DescrizioneGruppoSupporto"
          ' No Size is set, so ADO.NET takes the input length from the value. A Nothing value is
          ' not sent at all, which leaves it to the procedure's default handling.
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Descrizione
          Try
            MIOCMD.ExecuteNonQuery()
          Catch Errore As Exception
            ErroreFunzione = True
            ' The same 1001 convention as the period methods marks an exception during execution.
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try
          If Not ErroreFunzione Then
            ' The return code is read only when execution did not throw; otherwise NumeroErrore
            ' keeps 1001.
            NumeroErrore = MIOCMD.Parameters("@Ritorno").Value
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' The codes here are specific to this procedure: 1 means created and 2 means modified
            ' (both successes), -1 and -2 are execution errors, -7 is a missing object, -6 a
            ' system object and -4 a missing organization. The same number can mean something else
            ' in the period procedure, where -6 means a missing parent.
            Select Case NumeroErrore
              Case 1
                StringaErrore = My.Resources.Oggetto_creato_correttamente
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' Codes with no case, such as 0 or 3, fall here and get the generic message tagged
                ' with procedure name and number.
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If
      ' Closes the connection opened at the start of this method after all result handling has
      ' finished.
      MIOCN.Close()
    Else
      ErroreFunzione = True
    End If
  End Sub
  Friend Sub SPGruppoSupportoCreaOModifica301(Server As String, DataBase As String, Organizzazione As System.Guid, GruppoSupporto As System.Guid, Descrizione As String, EMail As String, Note As String)
    Dim ErroreDimensione As Boolean
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGruppoSupportoCreaOModifica).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0
    Dim MIOCN As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim MIOCMD As SqlCommand
    Try
      MIOCN.Open()
    Catch Errore As Exception
      ErroreDimensione = True
      StringaErrore = Errore.Message
    End Try
    If Not ErroreDimensione Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      MIOCMD = New SqlCommand(StringaSQL, MIOCN)
      MIOCMD.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = MIOCMD.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          ' The command is rebuilt as a stored-procedure call by name; the existence query is no
          ' longer needed.
          MIOCMD = New SqlCommand(NomeComando, MIOCN)
          MIOCMD.CommandType = CommandType.StoredProcedure
        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try
        If Not ErroreFunzione Then
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' NVarChar output size, needed for the procedure's message to come back through ADO.NET.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Organizzazione
          NomeParametroSQL = "@SIDGruppoSupporto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = GruppoSupporto
          NomeParametroSQL = "@DescrizioneGruppoSupporto"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Descrizione
          ' E-mail and notes are sent as VarChar with sizes inferred from the values, as for the
          ' description.
          NomeParametroSQL = "@EMailGruppoSupporto"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = EMail
          NomeParametroSQL = "@NoteGruppoSupporto"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = MIOCMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          MIOCMD.Parameters(NomeParametroSQL).Value = Note
          Try
            MIOCMD.ExecuteNonQuery()
          Catch Errore As Exception
            ErroreFunzione = True
            ' On an exception the message is the exception text, and the Select below is not
            ' reached.
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try
          If Not ErroreFunzione Then
            NumeroErrore = MIOCMD.Parameters("@Ritorno").Value
            Try
              ' Falls back to an empty string when the output value cannot be converted, so a null
              ' message does not abort result handling.
              StringaErrore = MIOCMD.Parameters("@StringaErrore").Value
            Catch ErroreRitorno As Exception
              StringaErrore = ""
            End Try
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' In this variant -6 means the object does not exist, and there is no system-object
            ' case. An older procedure that returns -7 would therefore reach Case Else here.
            Select Case NumeroErrore
              Case 1
                StringaErrore = My.Resources.Oggetto_creato_correttamente
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case 2
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' The generic text includes NomeComando and the numeric code. For example, a
                ' return of 0 reads as an unspecified error for this procedure with [0].
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If
      MIOCN.Close()
    Else
      ' Open failure: the message was set by the catch at the top, and this flag makes the call
      ' report failure.
      ErroreFunzione = True
    End If
  End Sub
End Class

' Closes or suspends a service call by running a stored procedure whose name is looked up through
' Schema.OggettoDataBase, with each method using its own object code. Every method takes the same
' path. It resets the shared status fields and opens a connection built by StringaConnessione. It
' confirms in Sysobjects that the procedure exists, then binds @Ritorno as an in-out SmallInt
' together with the call key and detail parameters. Finally it runs the procedure and turns the
' returned code into a resource message. Outcomes come back only through class-level fields
' (ErroreFunzione, NumeroErrore, StringaErrore, NomeComando), so a caller must read them after a
' call and before invoking another method of the same instance.
Imports System.Data.SqlClient

Partial Public Class SP25


  ''' <summary>
  ''' Runs the procedure registered as SPChiamataChiudiPropria with a repair type and notes; unlike
  ''' ChiudiChiamata it trims the notes, caps them at 255 characters and has a message for return
  ''' code -11.
  ''' </summary>
  Friend Sub ChiudiPropriaChiamata(ByVal Server As String, _
                                   ByVal DataBase As String, _
                                   ByVal Organizzazione As System.Guid, _
                                   ByVal Anno As Integer, _
                                   ByVal Chiamata As Long, _
                                   ByVal Riparazione As System.Guid, _
                                   ByVal Note As String)

    ' The name is stored in the shared field first because the existence check, the command text
    ' and the Case Else message all read NomeComando.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPChiamataChiudiPropria).NomeOggetto

    ' Both status fields persist between calls and every later step is gated on ErroreFunzione
    ' being False, so without this reset an earlier failure would make this method skip all its
    ' work.
    ErroreFunzione = False
    NumeroErrore = 0

    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim Comando As SqlCommand

    Try
      ' If the connection cannot be opened the method returns at once with the exception text and
      ' NumeroErrore left at 0; nothing needs closing because the open did not succeed.
      Connessione.Open()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
      Exit Sub
    End Try

    ' The procedure name goes in as a parameter and is concatenated inside SQL, so object_id
    ' receives [dbo].[name]; a Nothing name becomes an empty string, which matches no object and
    ' ends in the not-available message.
    StringaSQL = "Select * from Sysobjects"
    StringaSQL += " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"

    Comando = New SqlCommand(StringaSQL, Connessione)
    Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = If(NomeComando, String.Empty)
    Try
      ' When this query fails, ErroreFunzione is True, so the reader is neither inspected nor
      ' closed and the procedure is not run.
      TabellaSQL = Comando.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreFunzione Then
      With TabellaSQL
        ' Any row means the procedure exists in dbo; no rows sets the error and stops before
        ' execution, so a database without the procedure yields
        ' Procedura_non_disponibile_per_questa_versione instead of an execution exception.
        If .HasRows Then
          StringaErrore = ""
          ErroreFunzione = False
        Else
          ErroreFunzione = True
          StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If
        ' The reader must be closed before the same connection runs the stored procedure, because
        ' a connection cannot execute a new command while a data reader is still open on it unless
        ' multiple active result sets is enabled.
        .Close()
      End With
    End If

    If Not ErroreFunzione Then

      Try
        Comando = New SqlCommand(NomeComando, Connessione)
        Comando.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then

        NomeParametroSQL = "@Ritorno"
        ' @Ritorno is InputOutput, seeded with 0, and carries the procedure's result code; if the
        ' procedure leaves it untouched, the 0 is read back later and treated as a failure.
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Comando.Parameters(NomeParametroSQL).Value = 0
        Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@AnnoRiferimento"
        ' Anno is an Integer sent as SmallInt and Chiamata a Long sent as Int; a value outside
        ' those SQL ranges is rejected only when ExecuteNonQuery converts it, and the catch then
        ' reports code 1001.
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Anno

        NomeParametroSQL = "@NumeroChiamata"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Chiamata

        NomeParametroSQL = "@SIDRiparazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Riparazione

        NomeParametroSQL = "@NoteRiparazione"
        ' 255 serves both as the declared parameter size and as the cut length; Trim runs first,
        ' so a note of 300 characters after trimming sends its first 255, and a Nothing note is
        ' sent as an empty string because Trim returns an empty string for Nothing.
        Dim LunghezzaColonna255 As Integer = 255
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, LunghezzaColonna255)
        Comando.Parameters(NomeParametroSQL).Value = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Note), LunghezzaColonna255)

        Try
          ' Any exception during execution, including errors raised inside the procedure, sets the
          ' fixed code 1001 so callers can tell it apart from codes the procedure returns;
          ' @Ritorno is then not read.
          Comando.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione = True
          NumeroErrore = 1001
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
          ' The sign alone decides success: positive means success, zero or negative means
          ' failure. For example, 2 gives ErroreFunzione False with the modified-correctly
          ' message, -7 gives True, and a 0 left from the seed gives True with the Case Else text.
          NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
          If NumeroErrore > 0 Then
            ErroreFunzione = False
          Else
            ErroreFunzione = True
          End If
          ' The message is chosen from the code only; -1 and -2 share the same resource text, so
          ' callers needing the distinction must look at NumeroErrore.
          Select Case NumeroErrore
            Case 1
              StringaErrore = My.Resources.Chiamata_chiusa_correttamente
            Case -1
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
              StringaErrore = My.Resources.Chiusura_chiamata_modificata_correttamente
            Case -2
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -11
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore
            Case -10
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
            Case -9
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste
            Case -8
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
            Case -7
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            Case -6
              StringaErrore = My.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
            Case -5
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
              ' Codes not listed, including 0 and positive values above 2, land here; for example,
              ' 3 leaves ErroreFunzione False yet sets Errore_non_specificato followed by "(name
              ' [3])".
              StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
          End Select
        End If

      End If

    End If

    ' Failures in the check, the setup or the execution only skip the nested blocks, so this close
    ' is reached after them as well as after success; only a failed open returns earlier.
    Connessione.Close()

  End Sub

  ''' <summary>
  ''' Follows the same sequence as ChiudiPropriaChiamata against the procedure registered as
  ''' SPChiamataChiudi; the notes are sent untrimmed and without a declared size, and return code
  ''' -11 has no dedicated message.
  ''' </summary>
  Friend Sub ChiudiChiamata(ByVal Server As String, _
                            ByVal DataBase As String, _
                            ByVal Organizzazione As System.Guid, _
                            ByVal Anno As Integer, _
                            ByVal Chiamata As Long, _
                            ByVal Riparazione As System.Guid, _
                            ByVal Note As String)

    ' The object code is what selects the procedure; the existence check and the command both
    ' follow NomeComando.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPChiamataChiudi).NomeOggetto

    ' Reset for the same reason as in ChiudiPropriaChiamata: each later step runs only while
    ' ErroreFunzione is False.
    ErroreFunzione = False
    NumeroErrore = 0

    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim Comando As SqlCommand

    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
      Exit Sub
    End Try

    StringaSQL = "Select * from Sysobjects"
    StringaSQL += " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"

    Comando = New SqlCommand(StringaSQL, Connessione)
    Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = If(NomeComando, String.Empty)
    Try
      TabellaSQL = Comando.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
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
        ' The reader is closed here so the connection is free for the stored procedure call that
        ' follows.
        .Close()
      End With
    End If

    If Not ErroreFunzione Then

      Try
        Comando = New SqlCommand(NomeComando, Connessione)
        Comando.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then

        NomeParametroSQL = "@Ritorno"
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Comando.Parameters(NomeParametroSQL).Value = 0
        Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@AnnoRiferimento"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Anno

        NomeParametroSQL = "@NumeroChiamata"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Chiamata

        NomeParametroSQL = "@SIDRiparazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Riparazione

        NomeParametroSQL = "@NoteRiparazione"
        ' With no size passed, the parameter size is inferred from the value when it is sent; only
        ' Nothing is replaced by an empty string, and leading and trailing spaces are kept,
        ' leaving any length limit to the procedure's declaration.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = If(Note, String.Empty)

        Try
          Comando.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione = True
          ' Same fixed code 1001 as the other methods, so callers can handle execution exceptions
          ' uniformly.
          NumeroErrore = 1001
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
          ' Same sign rule as in ChiudiPropriaChiamata: positive is success, zero or negative is
          ' failure.
          NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
          If NumeroErrore > 0 Then
            ErroreFunzione = False
          Else
            ErroreFunzione = True
          End If
          Select Case NumeroErrore
            Case 1
              StringaErrore = My.Resources.Chiamata_chiusa_correttamente
            Case -1
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
              StringaErrore = My.Resources.Chiusura_chiamata_modificata_correttamente
            Case -2
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            ' There is no Case -11 in this method, so -11 falls to Case Else and shows the
            ' unspecified-error text ending in [-11].
            Case -10
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
            Case -9
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste
            Case -8
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
            Case -7
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            Case -6
              StringaErrore = My.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
            Case -5
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
              StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
          End Select
        End If

      End If

    End If

    Connessione.Close()

  End Sub

  ''' <summary>
  ''' Runs the procedure registered as SPChiamataSospendiPropria with a suspension type in place of
  ''' a repair type; the flow matches ChiudiPropriaChiamata, including trimming the notes and
  ''' capping them at 255 characters.
  ''' </summary>
  Friend Sub SospendiPropriaChiamata(ByVal Server As String, _
                                     ByVal DataBase As String, _
                                     ByVal Organizzazione As System.Guid, _
                                     ByVal Anno As Integer, _
                                     ByVal Chiamata As Long, _
                                     ByVal Sospensione As System.Guid, _
                                     ByVal Note As String)

    ' Only the object code and the two detail parameters differ from ChiudiPropriaChiamata; the
    ' existence check below uses this name.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPChiamataSospendiPropria).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim Comando As SqlCommand

    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
      ' Returning here skips Close, since the connection never opened.
      Exit Sub
    End Try

    StringaSQL = "Select * from Sysobjects"
    StringaSQL += " where id = object_id(N'[dbo].[' + @NomeOggetto + ']')"

    Comando = New SqlCommand(StringaSQL, Connessione)
    Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = If(NomeComando, String.Empty)
    Try
      TabellaSQL = Comando.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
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
        Comando = New SqlCommand(NomeComando, Connessione)
        Comando.CommandType = CommandType.StoredProcedure
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then

        NomeParametroSQL = "@Ritorno"
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Comando.Parameters(NomeParametroSQL).Value = 0
        Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@AnnoRiferimento"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Anno

        NomeParametroSQL = "@NumeroChiamata"
        TipoParametroSQL = SqlDbType.Int
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Chiamata

        ' Parameters of a stored procedure command are matched by name, so @SIDSospensione and
        ' @NoteSospensione must match the names the procedure declares.
        NomeParametroSQL = "@SIDSospensione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Comando.Parameters(NomeParametroSQL).Value = Sospensione

        NomeParametroSQL = "@NoteSospensione"
        Dim LunghezzaColonna255 As Integer = 255
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, LunghezzaColonna255)
        ' Same trim-then-cut rule as in ChiudiPropriaChiamata: Nothing becomes an empty string and
        ' longer notes keep only their first 255 characters.
        Comando.Parameters(NomeParametroSQL).Value = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Note), LunghezzaColonna255)

        Try
          Comando.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione = True
          NumeroErrore = 1001
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
          ' A positive code is success, zero or negative is failure, regardless of which message
          ' the Select picks.
          NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
          If NumeroErrore > 0 Then
            ErroreFunzione = False
          Else
            ErroreFunzione = True
          End If
          ' Several codes mean different things here than in the two closing methods: -8 maps to
          ' the administrative-suspension message, -9 to system parameters, -10 to a missing
          ' suspension type, and -6 also covers an already closed call, so the codes cannot share
          ' one mapping across procedures.
          Select Case NumeroErrore
            Case 1
              StringaErrore = My.Resources.Chiamata_sospesa_correttamente
            Case -1
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
              StringaErrore = My.Resources.Sospensione_chiamata_modificata_correttamente
            Case -2
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -11
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore
            Case -10
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_sospensione_non_esiste
            Case -9
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
            Case -8
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
            Case -7
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            Case -6
              StringaErrore = My.Resources.Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso
            Case -5
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
              ' Unlisted codes, such as 0 or 3, produce the unspecified-error text with the
              ' procedure name and code, while the sign rule above still sets ErroreFunzione.
              StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
          End Select
        End If

      End If

    End If

    ' Reached after every outcome except a failed open, closing the connection used by both the
    ' existence check and the procedure.
    Connessione.Close()

  End Sub

End Class

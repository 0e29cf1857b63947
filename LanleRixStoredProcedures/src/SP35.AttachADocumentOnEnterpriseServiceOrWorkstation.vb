' Runs one of three ticket document-attachment stored procedures on a SQL Server database, one
' procedure per method, each picked by a different CodiceOggetto35 code looked up in
' Schema_internal. Every method takes the same path: open a connection built by
' StringaConnessione, confirm through Sysobjects that the procedure exists under dbo, bind eleven
' inputs plus two output parameters, execute, then turn the @Ritorno output into error state.
' Nothing is returned; results are left in the shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal for the caller to read right after the call, so
' calls on one SP35 instance must not overlap. A positive @Ritorno means success, while zero, a
' negative code or any earlier failure leaves ErroreFunzione_internal True.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Begin SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn"

  Friend Sub SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn350(NomeServer As String,
                                                                    NomeDataBase As String,
                                                                    SwTestaDirittiEsecuzione As Boolean,
                                                                    SIDOrganizzazione As System.Guid,
                                                                    SIDTipoChiamata As System.Guid,
                                                                    AnnoRiferimento As Short,
                                                                    NumeroChiamata As Integer,
                                                                    SIDDocumento As System.Guid,
                                                                    NomeDocumento As String,
                                                                    IsLink As Boolean,
                                                                    ImageDocumento As Byte(),
                                                                    TestoWorkinfo As String,
                                                                    SwPublic As Boolean)

    ' The name is resolved first because both the existence query and the stored-procedure command
    ' below depend on it.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAnEnterpriseServiceIOwn).NomeOggetto

    ' Only the flag and the number are reset here; StringaErrore_internal keeps its old text until
    ' a later step overwrites it, which each failing path below does.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ComandoSQL As SqlClient.SqlCommand
    Dim ErroreConnessione As Boolean
    ' A failed Open is caught, not rethrown: the exception text is kept and the Else branch at the
    ' end sets ErroreFunzione_internal to True while NumeroErrore_internal stays 0.
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try
    If Not ErroreConnessione Then
      'Controllo Esistenza SP sul DB
      '******************************
      StringaSQL_internal = "Select * from Sysobjects"
      ' object_id resolves the bracketed dbo-qualified name, so a row comes back only when the
      ' procedure exists in this database; an unknown name gives NULL and therefore no row.
      StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
      ' The name is sent as a parameter rather than spliced into the SQL text, and the brackets
      ' let object_id accept names that contain spaces or other special characters.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
        TabellaSQL_internal = ComandoSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          ' Presence is judged by HasRows alone, so no Sysobjects column is read; a missing
          ' procedure yields the resource text Procedura_non_disponibile_per_questa_versione.
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader has to be closed before the same connection runs the procedure, because a
          ' SqlConnection without multiple active result sets rejects a second command while a
          ' reader is open.
          .Close()
        End With
      End If
      '******************************
      If Not ErroreFunzione_internal Then
        Try
          ' A new command replaces the check query on the same open connection; with
          ' CommandType.StoredProcedure the text is just the procedure name and SqlClient binds
          ' parameters by name, so the order below does not matter but every name must match the
          ' procedure's.
          ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ' @Ritorno and @StringaErrore are Output parameters through which the procedure reports
          ' its result code and message; they are read only after ExecuteNonQuery succeeds.
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' A variable-length output parameter needs a size; 4000 caps the returned message at
          ' 4000 characters, the largest non-max NVarChar length.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output
          ' Each input is added with an explicit SqlDbType, then found again by name in the
          ' collection to receive the method argument of the same name.
          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
          NomeParametroSQL_internal = "@AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
          NomeParametroSQL_internal = "@NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
          NomeParametroSQL_internal = "@SIDDocumento"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
          ' NomeDocumento travels as non-Unicode VarChar while TestoWorkinfo below uses NVarChar;
          ' neither gets a Size, so SqlClient sizes each from its value.
          NomeParametroSQL_internal = "@NomeDocumento"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
          NomeParametroSQL_internal = "@IsLink"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink
          ' If ImageDocumento, NomeDocumento or TestoWorkinfo is Nothing, the parameter Value is
          ' null, which SqlClient treats as an omitted argument rather than SQL NULL, so the
          ' procedure's own default for it, if any, applies.
          NomeParametroSQL_internal = "@ImageDocumento"
          TipoParametroSQL_internal = SqlDbType.Image
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento
          NomeParametroSQL_internal = "@TestoWorkinfo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
          NomeParametroSQL_internal = "@SwPublic"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

          ' Any exception from the call, such as an error raised inside the procedure or a
          ' timeout, is recorded as code 1001 with the exception text, and the output parameters
          ' are then never read.
          Try
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            '----------------------------
            'Proprietà Generica dell'Errore
            '----------------------------
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try
          If Not ErroreFunzione_internal Then
            Try
              ' CInt throws when @Ritorno comes back as DBNull, and -1 marks that case; the
              ' exception text kept here is overwritten by the next step, so for -1 the message
              ' ends as @StringaErrore or an empty string.
              NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              ' CStr of DBNull throws, which falls back to an empty string, so a procedure that
              ' leaves @StringaErrore unset produces no message here.
              StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try
            ' Success means a code above zero: @Ritorno = 1 clears the flag, while 0 or any
            ' negative code sets it.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If
            ' Codes -1 and -2 keep the raw text; every other code, success codes and 0 included,
            ' is replaced by what StringaDescrizioneErrore35 returns for this procedure name and
            ' the code cast to CodiciErrore35. For example @Ritorno = 3 yields that function's
            ' text for code 3, whereas -2 keeps the procedure's own message.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
              StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If
      End If
      ' Reached after the nested steps whether they succeeded or recorded an error, so the
      ' connection opened above is released before returning.
      Connessione.Close()
    Else
      ' Connection failure: NumeroErrore_internal stays 0 and StringaErrore_internal holds the
      ' message from Open.
      ErroreFunzione_internal = True
    End If
  End Sub
#End Region
#Region "Begin SPAttachADocumentToATicketOnAWorkstationIAssist"

  ''' <summary>
  ''' Same flow as the enterprise-service method above, but the procedure name comes from
  ''' CodiceOggetto35.SPAttachADocumentToATicketOnAWorkstationIAssist, so identical arguments reach
  ''' a different procedure and its result is reported through the same three shared fields.
  ''' </summary>
  Friend Sub SPAttachADocumentToATicketOnAWorkstationIAssist350(NomeServer As String,
                                                                NomeDataBase As String,
                                                                SwTestaDirittiEsecuzione As Boolean,
                                                                SIDOrganizzazione As System.Guid,
                                                                SIDTipoChiamata As System.Guid,
                                                                AnnoRiferimento As Short,
                                                                NumeroChiamata As Integer,
                                                                SIDDocumento As System.Guid,
                                                                NomeDocumento As String,
                                                                IsLink As Boolean,
                                                                ImageDocumento As Byte(),
                                                                TestoWorkinfo As String,
                                                                SwPublic As Boolean)

    ' This lookup runs outside any Try, so an exception from it reaches the caller before the
    ' error fields are reset or a connection is opened.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAWorkstationIAssist).NomeOggetto

    ' Resetting here keeps the previous call's flag and code from leaking into this call's result.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ComandoSQL As SqlClient.SqlCommand
    Dim ErroreConnessione As Boolean
    ' When Open throws, every database step below is skipped and only the final Else branch runs.
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try
    If Not ErroreConnessione Then
      'Controllo Esistenza SP sul DB
      '******************************
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
      ' For example a resolved name X is looked up as [dbo].[X]; a procedure with that name in
      ' another schema is not found and is reported as unavailable.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
        ' If the query throws, the flag set in the Catch skips both the HasRows test and the whole
        ' execution block.
        TabellaSQL_internal = ComandoSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' Closing on both branches of the test frees the connection for the procedure call that
          ' follows.
          .Close()
        End With
      End If
      '******************************
      If Not ErroreFunzione_internal Then
        Try
          ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ' Add returns the parameter it inserts, so setting a value through ParametroSQL_internal
          ' or through Parameters(name) changes the same object.
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output
          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
          NomeParametroSQL_internal = "@AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
          NomeParametroSQL_internal = "@NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
          NomeParametroSQL_internal = "@SIDDocumento"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
          NomeParametroSQL_internal = "@NomeDocumento"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
          NomeParametroSQL_internal = "@IsLink"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink
          NomeParametroSQL_internal = "@ImageDocumento"
          TipoParametroSQL_internal = SqlDbType.Image
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' An empty byte array is sent as zero-length binary data, unlike Nothing, which drops
          ' the argument.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento
          NomeParametroSQL_internal = "@TestoWorkinfo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
          NomeParametroSQL_internal = "@SwPublic"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

          Try
            ' Code 1001 set here marks an exception from ExecuteNonQuery, as distinct from codes
            ' the procedure itself hands back through @Ritorno.
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            '----------------------------
            'Proprietà Generica dell'Errore
            '----------------------------
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try
          If Not ErroreFunzione_internal Then
            Try
              ' Example: a DBNull @Ritorno makes CInt throw, NumeroErrore_internal becomes -1, the
              ' flag becomes True below, and no CodiciErrore35 description replaces the message.
              NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try
            ' Worked cases: @Ritorno 2 gives flag False plus the mapped description; -2 gives flag
            ' True and keeps @StringaErrore; 0 gives flag True with the mapped description for 0.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If
            ' VB's And evaluates both comparisons here; since both are plain integer tests, the
            ' outcome is the same as with AndAlso.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
              StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If
      End If
      ' The same connection serves the check and the call, and it is closed once here rather than
      ' after each step.
      Connessione.Close()
    Else
      ' Only a failed Open reaches this branch; the message captured there is left as it is.
      ErroreFunzione_internal = True
    End If
  End Sub
#End Region
#Region "Begin SPAttachADocumentToATicketOnAWorkstationIOwn"

  ''' <summary>
  ''' Third variant, bound to CodiceOggetto35.SPAttachADocumentToATicketOnAWorkstationIOwn; apart
  ''' from that code its body matches the two methods above line for line, so a change to the shared
  ''' flow has to be made in all three.
  ''' </summary>
  Friend Sub SPAttachADocumentToATicketOnAWorkstationIOwn350(NomeServer As String,
                                                             NomeDataBase As String,
                                                             SwTestaDirittiEsecuzione As Boolean,
                                                             SIDOrganizzazione As System.Guid,
                                                             SIDTipoChiamata As System.Guid,
                                                             AnnoRiferimento As Short,
                                                             NumeroChiamata As Integer,
                                                             SIDDocumento As System.Guid,
                                                             NomeDocumento As String,
                                                             IsLink As Boolean,
                                                             ImageDocumento As Byte(),
                                                             TestoWorkinfo As String,
                                                             SwPublic As Boolean)

    ' Changing which procedure this method calls means changing only this CodiceOggetto35 code;
    ' everything below uses NomeComando_internal.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketOnAWorkstationIOwn).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Dim ComandoSQL As SqlClient.SqlCommand
    Dim ErroreConnessione As Boolean
    Try
      ' Errors are carried forward by flags instead of exceptions, so each later block first
      ' checks ErroreConnessione or ErroreFunzione_internal.
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try
    If Not ErroreConnessione Then
      'Controllo Esistenza SP sul DB
      '******************************
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
      ' The existence test uses the name from Schema_internal, so a procedure missing from the
      ' database gives the resource message instead of an exception from the call.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
        TabellaSQL_internal = ComandoSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try

      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          ' On success the message is cleared, so later steps start from an empty
          ' StringaErrore_internal.
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      '******************************
      If Not ErroreFunzione_internal Then
        Try
          ' Creating the command is wrapped in a Try like the other steps, so a failure here also
          ' ends with the flag set and the message kept.
          ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Without this size the output message could not be returned; anything the procedure
          ' writes beyond 4000 characters is not returned.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output
          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' SwTestaDirittiEsecuzione, IsLink and SwPublic are sent as Bit, so True arrives as 1
          ' and False as 0.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
          NomeParametroSQL_internal = "@AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
          NomeParametroSQL_internal = "@NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
          NomeParametroSQL_internal = "@SIDDocumento"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento
          NomeParametroSQL_internal = "@NomeDocumento"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento
          NomeParametroSQL_internal = "@IsLink"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink
          NomeParametroSQL_internal = "@ImageDocumento"
          TipoParametroSQL_internal = SqlDbType.Image
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The Image type passes the document bytes unchanged; the method neither checks nor
          ' limits their length.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento
          NomeParametroSQL_internal = "@TestoWorkinfo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo
          NomeParametroSQL_internal = "@SwPublic"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

          Try
            ' Only this call changes data; everything before it is validation and binding.
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            '----------------------------
            'Proprietà Generica dell'Errore
            '----------------------------
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try
          If Not ErroreFunzione_internal Then
            Try
              ' Reading @Ritorno and @StringaErrore in separate Try blocks lets a bad code still
              ' be paired with whatever message the procedure returned.
              NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            Try
              ' Example: a DBNull @StringaErrore together with @Ritorno = -2 leaves the flag True
              ' and an empty message.
              StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try
            ' The flag is decided from the code alone; the text of @StringaErrore never affects
            ' it.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If
            ' For codes other than -1 and -2 the caller sees only the CodiciErrore35 description,
            ' never the procedure's raw text.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
              StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If
      End If
      ' Closing here returns the connection once the nested steps finish, whatever they recorded.
      Connessione.Close()
    Else
      ' With Open failed, the method ends with the flag True, code 0 and the Open exception
      ' message.
      ErroreFunzione_internal = True
    End If
  End Sub
#End Region

End Class

' Runs, on a chosen SQL Server database, the stored procedure that Schema names for creating or
' modifying a document attached to a hardware model, and turns its outcome into a message. The
' three variants (300, 302 and 303) work the same way: open a new connection, check through
' sysobjects that the procedure exists in the dbo schema, bind the organisation, hardware type,
' producer, model and document identifiers along with the name, link flag and content, execute,
' and read the @Ritorno output code. Nothing is returned. The results stay in class-level state
' shared across SP30 (NomeComando, ErroreFunzione, NumeroErrore, StringaErrore), which callers
' read after the call, and StringaSQL, TabellaSQL and the parameter scratch fields are overwritten
' along the way. Variants 302 and 303 also bind an @StringaErrore output so the procedure can
' supply its own text, and they differ only in how a code becomes a message.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports LanleRix.Utility
Imports LanleRix.Exceptions
Imports LanleRix.Diagnostics


Partial Public Class SP30


#Region " Dichiarazioni "

#End Region


#Region " SPDocumentoModelloHardwareCreaOModifica "

  Friend Sub SPDocumentoModelloHardwareCreaOModifica300( _
  ByVal Server As String, _
  ByVal DataBase As String, _
  ByVal SIDOrganizzazione As System.Guid, _
  ByVal SIDTipoHardware As System.Guid, _
  ByVal SIDProduttoreHardware As System.Guid, _
  ByVal SIDModelloHardware As System.Guid, _
  ByVal SIDDocumento As System.Guid, _
  ByVal NomeDocumento As String, _
  ByVal IsLink As Boolean, _
  ByVal ImageDocumento As Byte())

    ' Starts False and is set only when Open fails. It is kept apart from ErroreFunzione so that
    ' the Close near the end runs only on a connection that actually opened.
    Dim ErroreConnessione As Boolean

    ' The name is looked up on every call. It serves three purposes: the existence check, the
    ' CommandText of the procedure call, and the unspecified-error message.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareCreaOModifica).NomeOggetto
    ' Shared state is reset so a previous call's outcome cannot leak into this one. NumeroErrore
    ' stays 0 on connection, lookup and command-creation failures and becomes 1001 only when
    ' execution itself throws.
    ErroreFunzione = False
    NumeroErrore = 0

    ' A new connection is built per call from StringaConnessione, so every variant is
    ' self-contained and holds no connection between calls.
    Dim CNSQL As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim CMSQL As SqlClient.SqlCommand

    Try

      CNSQL.Open()

    Catch ex As Exception
      ' Only the exception text is kept at this point. ErroreFunzione is raised in the Else branch
      ' at the end, after the whole check-and-execute block has been skipped.
      ErroreConnessione = True
      StringaErrore = ex.Message

    End Try
    If ErroreConnessione = False Then

      ' If object_id cannot resolve the name it yields NULL, and "id = NULL" matches no row, so an
      ' empty result means the procedure is absent.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      CMSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
      ' The name is bracketed and schema-qualified, so NomeComando "X" is sent as "[dbo].[X]" and
      ' object_id reads it as one dbo identifier. It is passed as a parameter rather than spliced
      ' into the SQL text.
      CMSQL.Parameters.Add("@NomeOggetto", NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
      Try
        TabellaSQL = CMSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then

        With TabellaSQL
          ' Any row at all counts as proof that the procedure exists; the columns are never read.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            ' A missing procedure stops the method before any execution, with ErroreFunzione True
            ' and the "not available for this version" resource text.
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the next command runs on the same connection, because
          ' a SqlConnection without multiple active result sets allows only one open reader.
          .Close()
        End With

      End If
      If ErroreFunzione = False Then

        Try
          ' CMSQL is reused for the real call. With CommandType StoredProcedure the bare name is
          ' the CommandText and each parameter is bound by its name.
          CMSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
          CMSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then

          ' @Ritorno is declared as an Output parameter, not ReturnValue, so the procedure must
          ' expose an OUTPUT parameter with exactly this name. It is read back after execution.
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = Int
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          ' ParametroSQL already refers to the parameter just added. Looking it up again by name
          ' sets the same object.
          CMSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

          NomeParametroSQL = "@SIDTipoHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDTipoHardware

          NomeParametroSQL = "@SIDProduttoreHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

          NomeParametroSQL = "@SIDModelloHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDModelloHardware

          NomeParametroSQL = "@SIDDocumento"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

          NomeParametroSQL = "@NomeDocumento"
          ' No Size is given, so SqlClient infers the length from the string at execution time.
          TipoParametroSQL = VarChar
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = NomeDocumento

          NomeParametroSQL = "@IsLink"
          TipoParametroSQL = Bit
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = IsLink

          NomeParametroSQL = "@ImageDocumento"
          ' The document content travels as raw bytes in an Image parameter.
          TipoParametroSQL = Image
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = ImageDocumento

          Try
            ' Any exception here, whether raised by the procedure or by the connection, lands in
            ' the Catch, and @Ritorno is then not read.
            CMSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' 1001 distinguishes a failed execution from the earlier failures, which leave
            ' NumeroErrore at 0.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then

            ' The code is read only after a successful ExecuteNonQuery, because output values are
            ' filled in only once the command completes.
            NumeroErrore = CMSQL.Parameters("@Ritorno").Value
            ' Success depends only on the sign. A strictly positive code is success, while zero or
            ' negative is an error, whatever message the Select Case below picks.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            Select Case NumeroErrore
              Case CodiciErrore30.ErroreNessuno
                StringaErrore = My.Resources.Oggetto_creato_correttamente
              Case CodiciErrore30.ErroreInOperazione
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case CodiciErrore30.NessunErroreModificaOggetto
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
              Case CodiciErrore30.ErroreInModificaOggetto
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              ' Literal codes are matched directly. For example, @Ritorno -6 gives ErroreFunzione
              ' True and the empty-name message.
              Case -10
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
              Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
              Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_un_oggetto_di_sistema
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case CodiciErrore30.ErroreOperazioneFuoriLicenza
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              ' An unmatched code still gets a message. For example, 57 gives ErroreFunzione False
              ' and the unspecified-error text followed by " (" & NomeComando & " [57])".
              Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select

          End If

        End If

      End If

      ' Every step above catches its own exceptions, so this Close is reached whenever Open
      ' succeeded.
      CNSQL.Close()
    Else
      ' On a connection failure StringaErrore already holds the exception text and NumeroErrore is
      ' still 0.
      ErroreFunzione = True
    End If

  End Sub

  Friend Sub SPDocumentoModelloHardwareCreaOModifica302( _
  ByVal Server As String, _
  ByVal DataBase As String, _
  ByVal SIDOrganizzazione As System.Guid, _
  ByVal SIDTipoHardware As System.Guid, _
  ByVal SIDProduttoreHardware As System.Guid, _
  ByVal SIDModelloHardware As System.Guid, _
  ByVal SIDDocumento As System.Guid, _
  ByVal NomeDocumento As String, _
  ByVal IsLink As Boolean, _
  ByVal ImageDocumento As Byte())

    Dim ErroreConnessione As Boolean

    ' Same name resolution and state reset as in 300. The shared fields are overwritten from this
    ' point on.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareCreaOModifica).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    ' A new connection is opened per call, exactly as in 300, with no pooling logic of its own.
    Dim CNSQL As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim CMSQL As SqlClient.SqlCommand

    Try

      CNSQL.Open()

    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message

    End Try
    If ErroreConnessione = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      CMSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
      ' The existence check is identical to 300, so a database without the procedure fails here in
      ' the same way, before any parameter is built.
      CMSQL.Parameters.Add("@NomeOggetto", NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
      Try
        TabellaSQL = CMSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then

        With TabellaSQL
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader is closed before the stored procedure command is created on the same
          ' connection.
          .Close()
        End With

      End If
      If ErroreFunzione = False Then

        Try
          CMSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
          CMSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then

          ' @Ritorno is bound first, but binding is by name, so its position in the collection
          ' does not matter to the procedure.
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = Int
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          ' A variable-length output parameter needs an explicit Size, or SqlClient rejects the
          ' command at execution. 4000 is the largest non-max nvarchar length.
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = NVarChar
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ' The empty initial value is what StringaErrore keeps if the procedure leaves the output
          ' untouched.
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

          NomeParametroSQL = "@SIDTipoHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDTipoHardware

          NomeParametroSQL = "@SIDProduttoreHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

          NomeParametroSQL = "@SIDModelloHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDModelloHardware

          NomeParametroSQL = "@SIDDocumento"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

          NomeParametroSQL = "@NomeDocumento"
          TipoParametroSQL = VarChar
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = NomeDocumento

          NomeParametroSQL = "@IsLink"
          TipoParametroSQL = Bit
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = IsLink

          NomeParametroSQL = "@ImageDocumento"
          TipoParametroSQL = Image
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = ImageDocumento

          Try
            ' As in 300, an execution exception sets 1001 and skips reading both outputs.
            CMSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then

            ' The code is read before the message, because the Select Case below decides whether
            ' the procedure's message survives.
            NumeroErrore = CMSQL.Parameters("@Ritorno").Value
            ' A NULL output arrives as DBNull, and converting that to String throws in Visual
            ' Basic, so the Catch falls back to an empty string.
            Try
              StringaErrore = CMSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            ' Same sign rule as in 300: positive is success, zero or negative is an error.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            Select Case NumeroErrore
              ' This empty branch keeps the text the procedure wrote to @StringaErrore for these
              ' two generic codes. Every other branch, Else included, overwrites it with a
              ' resource message.
              Case CodiciErrore30.ErroreInOperazione, CodiciErrore30.ErroreInModificaOggetto
              Case CodiciErrore30.ErroreNessuno
                StringaErrore = My.Resources.Oggetto_creato_correttamente
              Case CodiciErrore30.NessunErroreModificaOggetto
                StringaErrore = My.Resources.Oggetto_modificato_correttamente
              Case CodiciErrore30.ErroreOggettoPresenteStessoNome
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
              ' Unlike 300, a missing object is reported with the document-specific message.
              Case CodiciErrore30.ErroreDocumentoInesistente
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_documento_specificato_non_esiste
              Case CodiciErrore30.ErroreOggettoPadreNonPresente
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
              Case CodiciErrore30.ErroreOggettoDiSistema
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_un_oggetto_di_sistema
              Case CodiciErrore30.NomeOggettoVuoto
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
              Case CodiciErrore30.ErroreSicurezza
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case CodiciErrore30.ErroreOrganizzazioneNonAssegnata
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              ' This case has no counterpart in 300, where the same code would fall to the
              ' unspecified-error branch.
              Case CodiciErrore30.ErroreDatabaseInAggiornamento
                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
              Case CodiciErrore30.ErroreOperazioneFuoriLicenza
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' For an unknown code the procedure's own text is replaced by the
                ' unspecified-error resource, the command name and the code.
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select

          End If

        End If

      End If

      ' This Close is reached whenever Open succeeded, as in the other variants.
      CNSQL.Close()
    Else
      ErroreFunzione = True
    End If

  End Sub

  ''' <summary>
  ''' Same flow and outputs as 302. The mapping from code to text is delegated to
  ''' FunzioniComuni30.StringaDescrizioneErrore30, except for the two generic failure codes, whose
  ''' procedure text is kept.
  ''' </summary>
  Friend Sub SPDocumentoModelloHardwareCreaOModifica303( _
   ByVal Server As String, _
   ByVal DataBase As String, _
   ByVal SIDOrganizzazione As System.Guid, _
   ByVal SIDTipoHardware As System.Guid, _
   ByVal SIDProduttoreHardware As System.Guid, _
   ByVal SIDModelloHardware As System.Guid, _
   ByVal SIDDocumento As System.Guid, _
   ByVal NomeDocumento As String, _
   ByVal IsLink As Boolean, _
   ByVal ImageDocumento As Byte())

    ' The state reset and name lookup match the other variants. Here ErroreConnessione is declared
    ' after the connection, which changes nothing.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDocumentoModelloHardwareCreaOModifica).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    Dim CNSQL As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Dim CMSQL As SqlClient.SqlCommand
    Dim ErroreConnessione As Boolean

    Try

      CNSQL.Open()

    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message

    End Try
    If ErroreConnessione = False Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      CMSQL = New SqlClient.SqlCommand(StringaSQL, CNSQL)
      ' Same dbo-qualified existence check. Absence ends the call with the "not available for this
      ' version" message.
      CMSQL.Parameters.Add("@NomeOggetto", NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
      Try
        TabellaSQL = CMSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then

        With TabellaSQL
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader is closed so the stored procedure call can run on the same connection.
          .Close()
        End With

      End If
      If ErroreFunzione = False Then

        Try
          CMSQL = New SqlClient.SqlCommand(NomeComando, CNSQL)
          CMSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then

          ' @Ritorno and @StringaErrore are bound exactly as in 302, so the procedure must expose
          ' both as OUTPUT parameters.
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = Int
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = NVarChar
          ParametroSQL = CMSQL.Parameters.Add( _
            NomeParametroSQL, TipoParametroSQL)
          ' An explicit Size is again required for the nvarchar output to be accepted at
          ' execution.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

          NomeParametroSQL = "@SIDTipoHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDTipoHardware

          NomeParametroSQL = "@SIDProduttoreHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

          NomeParametroSQL = "@SIDModelloHardware"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDModelloHardware

          NomeParametroSQL = "@SIDDocumento"
          TipoParametroSQL = UniqueIdentifier
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = SIDDocumento

          NomeParametroSQL = "@NomeDocumento"
          TipoParametroSQL = VarChar
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = NomeDocumento

          NomeParametroSQL = "@IsLink"
          TipoParametroSQL = Bit
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          CMSQL.Parameters(NomeParametroSQL).Value = IsLink

          NomeParametroSQL = "@ImageDocumento"
          TipoParametroSQL = Image
          ParametroSQL = CMSQL.Parameters.Add( _
             NomeParametroSQL, TipoParametroSQL)
          ' A Nothing content is passed to the parameter as is; no substitution is made here.
          CMSQL.Parameters(NomeParametroSQL).Value = ImageDocumento

          Try
            ' An execution exception sets 1001 and leaves StringaErrore as the exception message,
            ' without consulting the shared function.
            CMSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then

            NumeroErrore = CMSQL.Parameters("@Ritorno").Value
            Try
              ' The DBNull conversion failure is caught the same way as in 302, leaving an empty
              ' message.
              StringaErrore = CMSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            ' Success is decided by the sign alone, before and independently of the message
            ' lookup.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' Both comparisons are always evaluated because And does not short-circuit, which is
            ' harmless here since neither has side effects. For example, @Ritorno equal to
            ' ErroreInOperazione keeps the procedure's text, while any other code is replaced.
            If NumeroErrore <> CodiciErrore30.ErroreInOperazione And NumeroErrore <> CodiciErrore30.ErroreInModificaOggetto Then
              ' The command name and code are passed so the shared function can build the
              ' description. This includes the success codes, so every non-generic outcome gets
              ' its text from that one place.
              StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If

          End If

        End If

      End If

      ' The connection is closed on every path that opened it, whether the call succeeded or
      ' failed.
      CNSQL.Close()
    Else
      ' A connection failure is flagged here, with NumeroErrore 0 and StringaErrore holding the
      ' exception text.
      ErroreFunzione = True
    End If

  End Sub

#End Region


End Class

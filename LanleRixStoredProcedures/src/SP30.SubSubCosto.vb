' Wraps three stored procedures: one deletes a sub cost center, one creates or modifies a sub-sub
' cost center, and one deletes a sub-sub cost center. Every method follows the same path. It
' resolves the procedure name from Schema, opens its own SqlConnection, and checks sysobjects that
' the procedure exists. It then calls the procedure with an @Ritorno output code and the GUIDs of
' the organization and the parent cost centers, and turns that code into a message. Results come
' back through the class fields ErroreFunzione, NumeroErrore and StringaErrore, not through return
' values. Each call overwrites those fields, along with NomeComando, StringaSQL, TabellaSQL and
' ParametroSQL.
Imports System
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports LanleRix.Oggetti30.DataBase30
Imports LanleRix.Oggetti30.Comuni30
Imports LanleRix.Report.StampeDB.Comuni30
Imports LanleRix.Oggetti30.StoredProcedures30
Imports LanleRix.Oggetti30.CentroCosto30
Imports LanleRix.Oggetti30.TipoDispositivo30
Imports LanleRix.Oggetti30.ParCont30
Imports LanleRix.Oggetti30.Credenziali30
Imports LanleRix.Oggetti30.Automatismi30
Imports LanleRix.Oggetti30.RubricaTelefonica30
Imports LanleRix.Oggetti30.RubricaEMail30
Imports LanleRix.Oggetti30.RubricaMMS30
Imports LanleRix.Oggetti30.GestioneTelefonica30, LanleRix.Oggetti30.ScambioFile30, LanleRix.Oggetti30.AggiornamentoWeb30
Imports LanleRix.Oggetti30.ScambioFileWeb30, LanleRix.Oggetti30.Fatturazione30, LanleRix.Oggetti30.TipoImballo30, LanleRix.Oggetti30.GestioneOrdini30
Imports LanleRix.Oggetti30.Modelli30, LanleRix.Oggetti30.ComunicazioneFTP30, LanleRix.Oggetti30.UnitaLocali30, LanleRix.Oggetti30.GestioneJob30
Imports LanleRix.Oggetti30.ConfigurazioneRete30, LanleRix.Oggetti30.TipoLavoro30, LanleRix.Oggetti30.IPLavoro30, LanleRix.Oggetti30.AUL30
Imports LanleRix.Oggetti30.GestioneVM30, LanleRix.Oggetti30.GestioneRDP30
Imports LanleRix.Oggetti30.ScriptDB30

Partial Public Class SP30

 ''' <summary>
 ''' Deletes a sub cost center identified by organization, cost center and sub cost center GUIDs. On
 ''' return ErroreFunzione is False only when the procedure reported a positive code. The message
 ''' comes either from the procedure itself or from StringaDescrizioneErrore30.
 ''' </summary>
 Friend Sub SPSubCostoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid)


  ' The same name is used twice: as the object looked up in sysobjects and as the command text of
  ' the stored procedure call. The two steps therefore always refer to the same procedure.
  NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubCostoElimina).NomeOggetto


  ' Both flags are reset before any work, so values left over from a previous call on this
  ' instance cannot be reported as this call's outcome.
  ErroreFunzione = False
  NumeroErrore = 0

  ' A failed Open is caught here rather than thrown. The exception text is kept in StringaErrore,
  ' and the Else branch at the end sets ErroreFunzione, while NumeroErrore stays 0.
  Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
  Dim ErroreConnessione As Boolean = False
  Try
   ConnessioneDB.Open()
  Catch ex As Exception
   ErroreConnessione = True
   StringaErrore = ex.Message
  End Try

  If ErroreConnessione = False Then

   ' Existence check: object_id returns the id of the named object, so a matching row means the
   ' procedure is installed in this database. With no row, the procedure is never executed.
   StringaSQL = "Select * from Sysobjects"
   StringaSQL += " where id = object_id(@NomeOggetto)"

   Dim ComandoSQL As SqlCommand
   ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
   ' The name is passed as a parameter wrapped in [dbo].[...], so object_id resolves it in the dbo
   ' schema and no text is spliced into the SQL.
   ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
   Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
     ' The reader must be closed before the next command runs on the same connection, because a
     ' connection without multiple active result sets accepts only one open reader at a time.
     .Close()
    End With
   End If

   If ErroreFunzione = False Then

    Try
     ' The variable is reused for the actual call, and CommandType.StoredProcedure makes
     ' NomeComando be sent as a procedure name rather than as SQL text.
     ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
     ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
     ErroreFunzione = True
     StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

     NomeParametroSQL = "@Ritorno"
     TipoParametroSQL = SqlDbType.Int
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ParametroSQL.Value = 0
     ParametroSQL.Direction = ParameterDirection.Output

     ' Variable-length output parameters need an explicit Size, otherwise SqlClient rejects the
     ' command. The 4000 here is the most text the procedure's message can return.
     NomeParametroSQL = "@StringaErrore"
     TipoParametroSQL = SqlDbType.NVarChar
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ParametroSQL.Size = 4000
     ParametroSQL.Value = ""
     ParametroSQL.Direction = ParameterDirection.Output
     NomeParametroSQL = "@SIDOrganizzazione"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
     NomeParametroSQL = "@SIDCentroCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto
     NomeParametroSQL = "@SIDCentroSubCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto

     Try
      ' Any exception from the procedure call is reported with the fixed code 1001 and the
      ' exception text. The output parameters are then not read.
      ComandoSQL.ExecuteNonQuery()
     Catch ex As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = ex.Message
     End Try

     If ErroreFunzione = False Then

      ' The output code is converted implicitly from Object to Integer, and its sign decides
      ' success below.
      NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
      ' The message is read inside its own Try because assigning a DBNull output to a String
      ' throws. In that case the message falls back to an empty string.
      Try
       StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
      Catch ex As Exception
       StringaErrore = ""
      End Try

      ' Only a positive code counts as success. For example, 1 leaves ErroreFunzione False, while
      ' 0, -1 or -4 set it True.
      If NumeroErrore > 0 Then
       ErroreFunzione = False
      Else
       ErroreFunzione = True
      End If

      ' For -1 and -2 the text returned by the procedure is kept as is. Every other code,
      ' including success codes, is replaced by the description from StringaDescrizioneErrore30.
      ' For example, -4 gets the library description, while -1 keeps the procedure's own text.
      If NumeroErrore <> -1 And NumeroErrore <> -2 Then
       StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
      End If

     End If

    End If

   End If

   ' Reached whenever Open succeeded, because every later failure is caught inside the branches.
   ' The connection is therefore closed on each path that opened it.
   ConnessioneDB.Close()

  Else
   ' Connection failure: StringaErrore already holds the exception message from Open.
   ErroreFunzione = True
  End If

 End Sub

 Friend Sub SPSubSubCostoCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid, ByVal Descrizione As String)

  NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubSubCostoCreaOModifica).NomeOggetto


  ErroreFunzione = False
  NumeroErrore = 0

  Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
  Dim ErroreConnessione As Boolean = False
  Try
   ConnessioneDB.Open()
  Catch ex As Exception
   ErroreConnessione = True
   StringaErrore = ex.Message
  End Try

  If ErroreConnessione = False Then

   StringaSQL = "Select * from Sysobjects"
   StringaSQL += " where id = object_id(@NomeOggetto)"

   Dim ComandoSQL As SqlCommand
   ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
   ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
   Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
     .Close()
    End With
   End If

   If ErroreFunzione = False Then

    Try
     ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
     ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
     ErroreFunzione = True
     StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

     ' @Ritorno is the only output here. The procedure's result is known only through this
     ' integer, which the Select Case below translates.
     NomeParametroSQL = "@Ritorno"
     TipoParametroSQL = SqlDbType.Int
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ParametroSQL.Value = 0
     ParametroSQL.Direction = ParameterDirection.Output

     NomeParametroSQL = "@SIDOrganizzazione"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
     NomeParametroSQL = "@SIDCentroCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto
     NomeParametroSQL = "@SIDCentroSubCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto
     NomeParametroSQL = "@SIDCentroSubSubCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubSubCosto
     ' The description is sent as VarChar with no Size set, so SqlClient sizes the parameter from
     ' the string value passed in.
     NomeParametroSQL = "@DescrizioneCentroSubSubCosto"
     TipoParametroSQL = SqlDbType.VarChar
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

     Try
      ComandoSQL.ExecuteNonQuery()
     Catch ex As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = ex.Message
     End Try

     If ErroreFunzione = False Then

      NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

      ' A positive code means success; zero and negative codes mean failure. This is the same rule
      ' the other methods use.
      If NumeroErrore > 0 Then
       ErroreFunzione = False
      Else
       ErroreFunzione = True
      End If


      ' Code 1 means created and 2 means modified. -1 and -2 are execution errors, and -3 to -8
      ' are specific refusals such as a missing parent (-6) or a read-only organization (-5). Any
      ' other value gets the generic text with the procedure name and the code. For example, 0
      ' yields "(name [0])". A positive code other than 1 or 2, such as 3, counts as success but
      ' still gets the generic text.
      Select Case NumeroErrore
       Case 1 : StringaErrore = My.Resources.Oggetto_creato_correttamente
       Case -1 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
       Case 2 : StringaErrore = My.Resources.Oggetto_modificato_correttamente
       Case -2 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
       Case -8 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
       Case -7 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
       Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
       Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
       Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
       Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
       Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
      End Select

     End If

    End If

   End If

   ' Closes the connection opened at the start of this call; every failure after Open is caught,
   ' so this line runs on all those paths.
   ConnessioneDB.Close()

  Else
   ErroreFunzione = True
  End If

 End Sub

 Friend Sub SPSubSubCostoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid, ByVal Descrizione As String)


  NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubSubCostoCreaOModifica).NomeOggetto


  ErroreFunzione = False
  NumeroErrore = 0

  Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
  Dim ErroreConnessione As Boolean = False
  Try
   ConnessioneDB.Open()
  Catch ex As Exception
   ErroreConnessione = True
   StringaErrore = ex.Message
  End Try

  If ErroreConnessione = False Then

   StringaSQL = "Select * from Sysobjects"
   StringaSQL += " where id = object_id(@NomeOggetto)"

   Dim ComandoSQL As SqlCommand
   ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
   ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
   Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
     .Close()
    End With
   End If

   If ErroreFunzione = False Then

    Try
     ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
     ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
     ErroreFunzione = True
     StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

     NomeParametroSQL = "@Ritorno"
     TipoParametroSQL = SqlDbType.Int
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ParametroSQL.Value = 0
     ParametroSQL.Direction = ParameterDirection.Output

     ' This declaration is what sets this variant apart from the 300 one. The procedure being
     ' called must expose an output parameter with this name, or the call fails and returns code
     ' 1001.
     NomeParametroSQL = "@StringaErrore"
     TipoParametroSQL = SqlDbType.NVarChar
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ParametroSQL.Size = 4000
     ParametroSQL.Value = ""
     ParametroSQL.Direction = ParameterDirection.Output
     NomeParametroSQL = "@SIDOrganizzazione"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
     NomeParametroSQL = "@SIDCentroCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto
     NomeParametroSQL = "@SIDCentroSubCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto
     NomeParametroSQL = "@SIDCentroSubSubCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubSubCosto
     NomeParametroSQL = "@DescrizioneCentroSubSubCosto"
     TipoParametroSQL = SqlDbType.VarChar
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

     Try
      ComandoSQL.ExecuteNonQuery()
     Catch ex As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = ex.Message
     End Try

     If ErroreFunzione = False Then

      NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
      ' If the message output comes back as DBNull, the conversion throws and an empty message is
      ' used instead.
      Try
       StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
      Catch ex As Exception
       StringaErrore = ""
      End Try

      If NumeroErrore > 0 Then
       ErroreFunzione = False
      Else
       ErroreFunzione = True
      End If

      ' As in the delete method above, the procedure's text survives only for -1 and -2. For
      ' example, a return of 2 is replaced by the library description for that code.
      If NumeroErrore <> -1 And NumeroErrore <> -2 Then
       StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
      End If

     End If

    End If

   End If

   ConnessioneDB.Close()

  Else
   ErroreFunzione = True
  End If

 End Sub

 ''' <summary>
 ''' Deletes a sub-sub cost center identified by all four GUIDs, translating the returned code with
 ''' local resources and without a procedure-supplied message.
 ''' </summary>
 Friend Sub SPSubSubCostoElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid)

  NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPSubSubCostoElimina).NomeOggetto


  ErroreFunzione = False
  NumeroErrore = 0

  Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
  Dim ErroreConnessione As Boolean = False
  Try
   ConnessioneDB.Open()
  Catch ex As Exception
   ErroreConnessione = True
   StringaErrore = ex.Message
  End Try

  If ErroreConnessione = False Then

   StringaSQL = "Select * from Sysobjects"
   StringaSQL += " where id = object_id(@NomeOggetto)"

   Dim ComandoSQL As SqlCommand
   ComandoSQL = New SqlCommand(StringaSQL, ConnessioneDB)
   ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
   Try
    TabellaSQL = ComandoSQL.ExecuteReader()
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
     .Close()
    End With
   End If

   If ErroreFunzione = False Then

    Try
     ComandoSQL = New SqlCommand(NomeComando, ConnessioneDB)
     ComandoSQL.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
     ErroreFunzione = True
     StringaErrore = ex.Message
    End Try

    If ErroreFunzione = False Then

     ' The procedure reports its outcome only through this code. No message parameter is declared,
     ' unlike the 303 methods.
     NomeParametroSQL = "@Ritorno"
     TipoParametroSQL = SqlDbType.Int
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ParametroSQL.Value = 0
     ParametroSQL.Direction = ParameterDirection.Output

     NomeParametroSQL = "@SIDOrganizzazione"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione
     NomeParametroSQL = "@SIDCentroCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto
     NomeParametroSQL = "@SIDCentroSubCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto
     NomeParametroSQL = "@SIDCentroSubSubCosto"
     TipoParametroSQL = SqlDbType.UniqueIdentifier
     ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
     ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubSubCosto

     Try
      ComandoSQL.ExecuteNonQuery()
     Catch ex As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = ex.Message
     End Try

     If ErroreFunzione = False Then

      NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value

      ' Success again means a strictly positive code. Here only 1 has a dedicated message.
      If NumeroErrore > 0 Then
       ErroreFunzione = False
      Else
       ErroreFunzione = True
      End If


      ' The meanings of -6 and -7 differ from the create/modify mapping. In this method -7 means
      ' the sub-sub cost center is still assigned to at least one hardware object, and -6 means a
      ' system object. When editing either table, keep each table matched to its own procedure's
      ' codes.
      Select Case NumeroErrore
       Case 1 : StringaErrore = My.Resources.Oggetto_eliminato_correttamente
       Case -1 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
       Case -8 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
       Case -7 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_centro_sub_sub_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
       Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
       Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
       Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
       Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
       Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
      End Select

     End If

    End If

   End If

   ' Reached on every path where Open succeeded. When Open failed, the Else branch below marks the
   ' call as failed with NumeroErrore still 0.
   ConnessioneDB.Close()

  Else
   ErroreFunzione = True
  End If

 End Sub

End Class

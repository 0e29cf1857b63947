' Wraps SQL Server stored procedures that create or modify an organisation or an area, and that
' delete one. Each method runs the same sequence on its own connection: look up the procedure
' name, open the connection, confirm in sysobjects that the procedure exists under dbo, call it
' with an InputOutput @Ritorno code plus the identifying Guids, then map that code to a resource
' message. Nothing is returned. Results travel through class-level fields that each method
' overwrites, so ErroreFunzione, NumeroErrore and StringaErrore must be read after one call and
' before the next. A positive @Ritorno means success, zero or a negative code means failure, and
' 1001 marks an exception raised by the call itself.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class SP25

#Region "Stored procedure per la gestione dell'organizzazione ed altri elementi principali"

  '''<summary>
  '''''' <description> 
  '''''' Procedura per la creazione e la modifica di Organizzazione 
  '''''' </description> 
  '''</summary>
  Friend Sub NuovaOrganizzazione(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid,
                                 ByVal DescrizioneOrganizzazione As String)

    ' Created for this call only, and closed before the method returns on every path where Open
    ' succeeded.
    Dim Client As SqlConnection

    ' Assigned twice: first to the sysobjects existence query, then to the stored procedure call
    ' on the same connection.
    Dim Commando As SqlCommand

    ' Stays False unless Open throws, and it alone decides whether any database work runs.
    Dim ErroreConnessione As Boolean

    ' The procedure name goes into a shared field because both the existence check and the Case
    ' Else message use it.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneCreaOModifica).NomeOggetto
    ' Resets the shared outcome so an earlier call's result cannot leak into this one.
    ' StringaErrore is not reset here because every path below assigns it.
    ErroreFunzione = False
    NumeroErrore = 0
    Client = New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      ' A failed Open is caught rather than propagated. Its message is kept and the outcome is
      ' finished in the Else branch at the end.
      Client.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If Not ErroreConnessione Then
      ' object_id returns NULL for an unknown name, so this query yields no rows when the
      ' procedure is missing from the database.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      Commando = New SqlCommand(StringaSQL, Client)
      ' The name is bracket-quoted and fixed to the dbo schema before object_id resolves it. It is
      ' passed as a parameter instead of being concatenated into the SQL.
      Commando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        ' The reader is held in the shared TabellaSQL field and must be closed before the same
        ' connection can run the procedure.
        TabellaSQL = Commando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          ' Only row presence matters, and no column is read. Clearing StringaErrore here leaves
          ' it empty if no later step assigns a message.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' This close is needed because a SqlConnection cannot execute another command while a
          ' reader is still open on it, so ExecuteNonQuery below would fail.
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          ' Reuses the open connection. The command text is the procedure name itself, run as a
          ' stored procedure rather than as SQL text.
          Commando = New SqlCommand(NomeComando, Client)
          Commando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
      End If
      If Not ErroreFunzione Then
        ' @Ritorno is both sent and read back: it starts at 0 and the procedure writes its result
        ' code into it. SmallInt bounds the code to -32768..32767.
        NomeParametroSQL = "@Ritorno" : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Commando.Parameters(NomeParametroSQL).Value = 0
        Commando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
        ' The same Guid serves create and modify, and the returned code tells which happened: 1
        ' for created, 2 for modified.
        NomeParametroSQL = "@SIDOrganizzazione" : TipoParametroSQL = SqlDbType.UniqueIdentifier : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
        ' No size is given, so ADO.NET infers it from the string value supplied.
        NomeParametroSQL = "@DescrizioneOrganizzazione" : TipoParametroSQL = SqlDbType.VarChar : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = DescrizioneOrganizzazione

        Try
          ' Any exception from the call is caught, and within these methods it is the only place
          ' that sets 1001. This lets a caller tell a failed call apart from a code returned by
          ' the procedure.
          Commando.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione = True
          NumeroErrore = 1001
          StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
          ' Read only after ExecuteNonQuery succeeded, when the procedure has written its output
          ' value.
          NumeroErrore = CInt(Commando.Parameters("@Ritorno").Value)
          ' Success depends on the sign alone, independent of the Select below. For example, 2
          ' gives ErroreFunzione False, -4 gives True, and 0 gives True and falls to Case Else.
          If NumeroErrore > 0 Then
            ErroreFunzione = False
          Else
            ErroreFunzione = True
          End If

          ' Codes -1 and -2 share one generic execution-error message. Codes -3, -4 and -5 carry
          ' the licence, missing-organisation and read-only texts.
          Select Case NumeroErrore
            Case 1
              StringaErrore = My.Resources.Oggetto_creato_correttamente
            Case -1
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
              StringaErrore = My.Resources.Oggetto_modificato_correttamente
            Case -2
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -5
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
              ' Unlisted codes keep the raw number for diagnosis. For example, a procedure named P
              ' returning -9 yields the unspecified-error text followed by " (P [-9])".
              StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
          End Select
        End If
      End If
      ' Reached on every path after a successful Open, because every exception above is caught.
      Client.Close()
    Else
      ' The connection failed: StringaErrore already holds the Open message and NumeroErrore
      ' remains 0.
      ErroreFunzione = True
    End If

  End Sub

  '''<summary>
  ''''''<description>
  ''''''Procedura per la cancellazione di Organizzazione
  ''''''</description>
  '''</summary>
  Friend Sub EliminaOrganizzazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid)

    ' Same sequence as NuovaOrganizzazione, with the delete procedure and a single Guid parameter.
    Dim Client As SqlConnection
    Dim Commando As SqlCommand
    Dim ErroreConnessione As Boolean

    ' The delete procedure's name, which also labels the Case Else message.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneElimina).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0
    ' Each call builds a fresh connection from the server and database names passed in.
    Client = New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Client.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If Not ErroreConnessione Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      Commando = New SqlCommand(StringaSQL, Client)
      ' Same dbo-qualified existence lookup as in the create method.
      Commando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = Commando.ExecuteReader()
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
          ' Closed before the delete procedure runs on the same connection.
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          Commando = New SqlCommand(NomeComando, Client)
          Commando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
      End If
      If Not ErroreFunzione Then
        ' @Ritorno again carries the result code in and out, starting at 0.
        NomeParametroSQL = "@Ritorno" : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Commando.Parameters(NomeParametroSQL).Value = 0
        Commando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
        ' The Organizzazione argument is sent under the @SIDOrganizzazione name, because
        ' parameters bind to the procedure by name.
        NomeParametroSQL = "@SIDOrganizzazione" : TipoParametroSQL = SqlDbType.UniqueIdentifier : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = Organizzazione

        Try
          Commando.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione = True
          ' 1001 tags an exception from the delete call, and the exception text becomes the
          ' message.
          NumeroErrore = 1001
          StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
          NumeroErrore = CInt(Commando.Parameters("@Ritorno").Value)
          ' Only 1 has a success message for deletion. Any other positive code still sets
          ' ErroreFunzione False but gets the Case Else text.
          If NumeroErrore > 0 Then
            ErroreFunzione = False
          Else
            ErroreFunzione = True
          End If
          ' Codes -7 to -45, except -10, each name the table whose deletion failed. -6 points to
          ' the QueryRentador tables, and -3 to -5 mean the same as in NuovaOrganizzazione.
          Select Case NumeroErrore
            ' Each table-failure message is the generic deletion-error text with the table name
            ' appended. For example, -41 gives that text followed by " Contratti".
            Case 1
              StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -1
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -45
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " DatiGrafico"
            Case -44
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " TipiFlag3"
            Case -43
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " TipiFlag2"
            Case -42
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " TipiFlag1"
            Case -41
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Contratti"
            Case -40
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiPriorità"
            Case -39
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiCopertura"
            Case -38
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiCoperturaPeriodi"
            Case -37
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiDatiGrafico"
            Case -36
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " TipiRiparazione"
            Case -35
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " TipiSospensione"
            Case -34
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " TipiGuasto"
            Case -33
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " GruppiSupporto"
            Case -32
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " GruppiSupportoOperatori"
            Case -31
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " GruppiSupportoDatiGrafico"
            Case -30
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Fornitori"
            Case -29
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " CentriCosto"
            Case -28
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " CentriSubCosto"
            Case -27
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " CentriSubSubCosto"
            Case -26
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " TipiHardware"
            Case -25
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ProduttoriHardware"
            Case -24
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ModelliHardware"
            Case -23
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Aree"
            Case -22
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Siti"
            Case -21
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Buildings"
            Case -20
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Piani"
            Case -19
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Rooms"
            Case -18
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Postazioni"
            Case -17
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " Hardware"
            Case -16
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " HardwareComponentiHardware"
            Case -15
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " HardwareComponentiSoftware"
            Case -14
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " StoricoChiamate"
            Case -13
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ModelliHardwareDocumenti"
            Case -12
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " HardwareDocumenti"
            Case -11
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " StoricoChiamateDocumenti"
            Case -9
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ServiziAccessori"
            Case -8
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " StoricoChiamateServiziAccessori"
            Case -7
              StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " StoricoTrasferimenti"
            Case -6
              ' This is a single message for the whole group of QueryRentador tables, with no
              ' table named.
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_cancellazione_di_una_delle_tabelle_QueryRentador
            Case -5
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' The -10 branch is empty. ErroreFunzione is True, but StringaErrore keeps the empty
            ' string set by the existence check, so the caller sees a failure with no message.
            Case -10
            Case Else
              ' Covers 0 and any code not listed above, including positive codes other than 1.
              StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
          End Select
        End If
      End If
      ' Closes the connection on every path after Open, including the failure codes above.
      Client.Close()
    Else
      ' Open failed, so no existence check or delete was attempted.
      ErroreFunzione = True
    End If

  End Sub

  '''<summary>
  ''''''<description>
  ''''''Procedura per la creazione e la modifica di Area
  ''''''</description>
  '''</summary>
  Friend Sub NuovaArea(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Descrizione As String)

    Dim Client As SqlConnection
    Dim Commando As SqlCommand
    Dim ErroreConnessione As Boolean

    ' The area's create-or-modify procedure, which identifies the area by its own Guid together
    ' with its organisation's Guid.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPAreaCreaOModifica).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0
    ' A separate connection per call, opened and closed within this method.
    Client = New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Client.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If Not ErroreConnessione Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      Commando = New SqlCommand(StringaSQL, Client)
      ' The existence check precedes the call so that a missing procedure gives a readable message
      ' rather than a SQL exception.
      Commando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = Commando.ExecuteReader()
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
          ' Must close before the procedure command executes on this connection.
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          Commando = New SqlCommand(NomeComando, Client)
          Commando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
      End If
      If Not ErroreFunzione Then
        ' The result-code parameter is set up exactly as in the organisation methods, starting at
        ' 0.
        NomeParametroSQL = "@Ritorno" : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Commando.Parameters(NomeParametroSQL).Value = 0
        Commando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
        ' Both Guids are sent, and the order of Add calls does not matter because stored procedure
        ' parameters bind by name.
        NomeParametroSQL = "@SIDOrganizzazione" : TipoParametroSQL = SqlDbType.UniqueIdentifier : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = Organizzazione
        NomeParametroSQL = "@SIDArea" : TipoParametroSQL = SqlDbType.UniqueIdentifier : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = Area
        ' The description's size is inferred from the value because none is specified.
        NomeParametroSQL = "@DescrizioneArea" : TipoParametroSQL = SqlDbType.VarChar : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = Descrizione

        Try
          Commando.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione = True
          ' An exception from the call gives 1001, distinct from the procedure's own codes.
          NumeroErrore = 1001
          StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
          ' Read only when ExecuteNonQuery completed without an exception.
          NumeroErrore = CInt(Commando.Parameters("@Ritorno").Value)
          If NumeroErrore > 0 Then
            ErroreFunzione = False
          Else
            ErroreFunzione = True
          End If
          ' Besides the organisation codes, -7 reports that the object does not exist and -6 that
          ' it is a system object. Codes 1 and 2 are the only positive ones with their own text.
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
              ' Zero and unlisted codes report the procedure name and raw code.
              StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
          End Select
        End If
      End If
      ' Reached on every connected path, because all failures above are caught.
      Client.Close()
    Else
      ' Open failed, and the Open exception message is already in StringaErrore.
      ErroreFunzione = True
    End If
  End Sub

  '''<summary>
  ''''''<description>
  ''''''Procedura per la cancellazione di Area
  ''''''</description>
  '''</summary>
  Friend Sub EliminaArea(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid)

    Dim Client As SqlConnection
    Dim Commando As SqlCommand
    Dim ErroreConnessione As Boolean

    ' The area delete procedure, called with the same pair of Guids used by NuovaArea.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPAreaElimina).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0
    ' Connection string built from the caller's server and database names.
    Client = New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Client.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If Not ErroreConnessione Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"
      Commando = New SqlCommand(StringaSQL, Client)
      ' The procedure is looked up under dbo before any delete is attempted.
      Commando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = Commando.ExecuteReader()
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
          ' Closed so the delete procedure can run on the same connection.
          .Close()
        End With
      End If
      If Not ErroreFunzione Then
        Try
          Commando = New SqlCommand(NomeComando, Client)
          Commando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
      End If
      If Not ErroreFunzione Then
        ' @Ritorno starts at 0, and the procedure overwrites it with its result code.
        NomeParametroSQL = "@Ritorno" : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        Commando.Parameters(NomeParametroSQL).Value = 0
        Commando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
        ' The organisation Guid travels with the area Guid, binding by parameter name.
        NomeParametroSQL = "@SIDOrganizzazione" : TipoParametroSQL = SqlDbType.UniqueIdentifier : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = Organizzazione
        NomeParametroSQL = "@SIDArea" : TipoParametroSQL = SqlDbType.UniqueIdentifier : ParametroSQL = Commando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        Commando.Parameters(NomeParametroSQL).Value = Area

        Try
          Commando.ExecuteNonQuery()
        Catch ex As Exception
          ErroreFunzione = True
          ' 1001 marks an exception from the delete call itself.
          NumeroErrore = 1001
          StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
          ' Taken from the InputOutput parameter after a successful execution.
          NumeroErrore = CInt(Commando.Parameters("@Ritorno").Value)
          ' As elsewhere, the sign alone sets ErroreFunzione, before the message is chosen.
          If NumeroErrore > 0 Then
            ErroreFunzione = False
          Else
            ErroreFunzione = True
          End If

          ' Besides the shared codes, -9 means the area is not empty, -8 means removing its
          ' components from the QueryRentador tables failed, -7 means it does not exist and -6
          ' means it is a system object.
          Select Case NumeroErrore
            ' Only 1 has a success message. Other positive codes fall to Case Else while
            ' ErroreFunzione stays False.
            Case 1
              StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -1
              StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -9
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
            Case -8
              StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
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
            ' Zero and unlisted codes show the procedure name and the raw number.
            Case Else
              StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
          End Select
        End If
      End If
      ' Closes the connection on every connected path before the method returns.
      Client.Close()
    Else
      ' Open failed, and NumeroErrore remains 0 with the exception text in StringaErrore.
      ErroreFunzione = True
    End If

  End Sub

#End Region

End Class

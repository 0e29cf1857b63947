' Runs stored procedures on SQL Server through SqlClient, one Friend sub per procedure, each
' following the same sequence on a new SqlConnection. Each sub resolves the procedure name through
' Schema.OggettoDataBase, confirms in sysobjects that it exists under dbo, binds an integer
' @Ritorno output and GUID or text inputs by name, and runs it with ExecuteNonQuery. Nothing is
' returned: outcomes land in the shared fields ErroreFunzione, NumeroErrore and StringaErrore,
' which the next call on the same instance overwrites. Subs ending in 303 also read an
' @StringaErrore output and take text from StringaDescrizioneErrore30; those ending in 300 choose
' resource strings locally.
Imports System.Data.SqlClient

Partial Public Class SP30

  'Errore generico nell'esecuzione della funzione
  'Numero di errore in uscita dalla stored procedure
  'Stringa di errore in uscita dalla stored procedure
  'Variabile di utilità per impostare i parametri degli adapter
  'Variabile di utilità per impostare i parametri degli adapter
  'Variabile di utilità per impostare i parametri degli adapter
  'Tabella temporanea di utilità
  'Variabile per contenere il nome della store procedure
  'Variabile per contenere la stringa SQL per l'interrogazione della tabelle

  Friend Sub SPQueryRentadorFlag1ComponenteElimina303(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As Guid, ByVal Organizzazione As Guid, ByVal Flag As Guid)
    'Imposto il nome della store procedure
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1ComponenteElimina).NomeOggetto
    'Resetto l'errore globale
    ErroreFunzione = False
    'Resetto il numero di errore
    NumeroErrore = 0
    'Apro la connessione
    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    ' Comando is reused: first for the sysobjects lookup, then replaced by the stored-procedure
    ' command, so the lookup's @NomeOggetto parameter never reaches the procedure.
    Dim Comando As SqlCommand
    Dim ErroreConnessione As Boolean
    Try
      ' When Open fails, only StringaErrore gets the exception text; NumeroErrore stays 0 and
      ' ErroreFunzione is set True in the final Else, so no query is attempted.
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If ErroreConnessione = False Then
      'Apro il comando
      StringaSQL = "Select * from Sysobjects"
      ' object_id yields NULL for a name that does not exist, and id = NULL matches no row, so an
      ' empty result means the procedure is missing from this database.
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      Comando = New SqlCommand(StringaSQL, Connessione)
      ' The name is bracketed and qualified with dbo, then passed as a parameter rather than
      ' concatenated into the query text; a procedure under any other schema is not found.
      Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        ' An exception here sets ErroreFunzione, which then skips both the existence test and the
        ' procedure call, leaving NumeroErrore at 0.
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then
        With TabellaSQL
          ' No column of the row is read; a missing procedure yields the
          ' Procedura_non_disponibile_per_questa_versione text while NumeroErrore stays 0.
          If .HasRows = True Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the next command runs, since a SqlConnection without
          ' multiple active result sets allows only one open reader and ExecuteNonQuery would
          ' otherwise throw.
          .Close()
        End With
      End If
      If ErroreFunzione = False Then
        Try
          ' With CommandType.StoredProcedure, SqlClient sends parameters by name, so each name
          ' added below must match one the procedure declares; their order does not matter.
          Comando = New SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then
          'Parametro @Ritorno
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ' @Ritorno is declared Output, so the procedure must assign it; the value read back
          ' after execution alone decides success or failure.
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @StringaErrore
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Variable-length output parameters need an explicit Size; 4000 is the NVarChar maximum
          ' for non-MAX types, so longer text from the procedure comes back truncated.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @SIDQGFlag1
          NomeParametroSQL = "@SIDQGFlag1"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' The three GUID arguments go in as UniqueIdentifier inputs, QGFlag, Organizzazione and
          ' Flag matching @SIDQGFlag1, @SIDOrganizzazione and @SIDFlag1.
          Comando.Parameters(NomeParametroSQL).Value = QGFlag
          'Parametro @SIDOrganizzazione
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione
          'Parametro @SIDFlag1
          NomeParametroSQL = "@SIDFlag1"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Flag
          'Lancio il comando
          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks a failure thrown by SqlClient during execution, kept apart from the codes
            ' the procedure itself returns through @Ritorno.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then
            'Leggo il valore di ritorno della funzione
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            Try
              ' The output value is converted to String implicitly; if that conversion fails, for
              ' example on a NULL output, the text falls back to empty instead of propagating.
              StringaErrore = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            ' Only positive codes count as success: a return of 3 leaves ErroreFunzione False,
            ' while 0 or -4 set it True.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' For -1 and -2 the text written by the procedure into @StringaErrore is kept; every
            ' other code, positive ones included, replaces it with StringaDescrizioneErrore30's
            ' result for this procedure name. And is evaluated in full here, which is harmless
            ' since both sides are plain comparisons.
            If NumeroErrore <> -1 And NumeroErrore <> -2 Then
              StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If
          End If
        End If
      End If
      ' Reached after a failed existence check or a failed execution as well as on success,
      ' closing the connection opened above.
      Connessione.Close()
    Else
      ' Open failed, so the connection was never usable; ErroreFunzione is raised here while
      ' StringaErrore already holds the exception message.
      ErroreFunzione = True
    End If
  End Sub

  Friend Sub SPQueryRentadorFlag2CreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Flag As Guid, ByVal Descrizione As String)
    'Imposto il nome della store procedure
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2CreaOModifica).NomeOggetto
    'Resetto l'errore globale
    ErroreFunzione = False
    'Resetto il numero di errore
    NumeroErrore = 0
    'Apro la connessione
    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim Comando As SqlCommand
    Dim ErroreConnessione As Boolean
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If ErroreConnessione = False Then
      'Apro il comando
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      Comando = New SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then
        With TabellaSQL
          ' Same existence test as the first sub; without it a missing procedure would surface
          ' only as an execution exception coded 1001.
          If .HasRows = True Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If ErroreFunzione = False Then
        Try
          Comando = New SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then
          'Parametro @Ritorno
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @SIDQGFlag2
          NomeParametroSQL = "@SIDQGFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Flag
          'Parametro @DescrizioneQGFlag2
          NomeParametroSQL = "@DescrizioneQGFlag2"
          ' The description is sent as VarChar without a Size, so SqlClient takes the length from
          ' the string passed; a Nothing value is treated as not supplied rather than as SQL NULL.
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Descrizione
          'Lancio il comando
          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then
            'Leggo il valore di ritorno della funzione
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' Codes map to resource strings: -1 and -2 share one generic execution message, -3 is
            ' the license message and -4 the missing-object message.
            Select Case NumeroErrore
              Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -2
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
              Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              ' Case Else also catches positive returns, so a return of 5 leaves ErroreFunzione
              ' False yet sets StringaErrore to Errore_non_specificato followed by " (" &
              ' NomeComando & " [5])"; ErroreFunzione is the field that tells success.
              Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If
      Connessione.Close()
    Else
      ErroreFunzione = True
    End If
  End Sub

  Friend Sub SPQueryRentadorFlag2CreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Flag As Guid, ByVal Descrizione As String)
    'Imposto il nome della store procedure
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2CreaOModifica).NomeOggetto
    'Resetto l'errore globale
    ErroreFunzione = False
    'Resetto il numero di errore
    NumeroErrore = 0
    'Apro la connessione
    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim Comando As SqlCommand
    Dim ErroreConnessione As Boolean
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If ErroreConnessione = False Then
      'Apro il comando
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      Comando = New SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows = True Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If ErroreFunzione = False Then
        Try
          Comando = New SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then
          'Parametro @Ritorno
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ' Each sub re-adds its parameters to a fresh command, so the shared NomeParametroSQL,
          ' TipoParametroSQL and ParametroSQL fields only ever hold the last parameter built.
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @StringaErrore
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @SIDQGFlag2
          NomeParametroSQL = "@SIDQGFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Flag
          'Parametro @DescrizioneQGFlag2
          NomeParametroSQL = "@DescrizioneQGFlag2"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Descrizione passes through unchanged; no trimming or length check is done here.
          Comando.Parameters(NomeParametroSQL).Value = Descrizione
          'Lancio il comando
          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then
            'Leggo il valore di ritorno della funzione
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            Try
              ' Converted implicitly as in the first sub; on failure StringaErrore becomes empty
              ' and may later be replaced for codes other than -1 and -2.
              StringaErrore = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' Example: a return of -2 keeps the procedure's own message, while -4 or 7 take the
            ' text from StringaDescrizioneErrore30.
            If NumeroErrore <> -1 And NumeroErrore <> -2 Then
              StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If
          End If
        End If
      End If
      Connessione.Close()
    Else
      ErroreFunzione = True
    End If
  End Sub

  Friend Sub SPQueryRentadorFlag2ComponenteCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As Guid, ByVal Organizzazione As Guid, ByVal Flag As Guid)
    'Imposto il nome della store procedure
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2ComponenteCreaOModifica).NomeOggetto
    'Resetto l'errore globale
    ErroreFunzione = False
    'Resetto il numero di errore
    NumeroErrore = 0
    'Apro la connessione
    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim Comando As SqlCommand
    Dim ErroreConnessione As Boolean
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If ErroreConnessione = False Then
      'Apro il comando
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      Comando = New SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows = True Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If ErroreFunzione = False Then
        Try
          Comando = New SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then
          'Parametro @Ritorno
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @SIDQGFlag2
          NomeParametroSQL = "@SIDQGFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' QGFlag and Flag go to different parameters; swapping them still executes, since both
          ' are UniqueIdentifier, so the types give no protection against mixing them up.
          Comando.Parameters(NomeParametroSQL).Value = QGFlag
          'Parametro @SIDOrganizzazione
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione
          'Parametro @SIDFlag2
          NomeParametroSQL = "@SIDFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Flag
          'Lancio il comando
          Try
            ' On success the procedure's @Ritorno is read next; an exception instead keeps
            ' NumeroErrore at 1001 and skips that read.
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then
            'Leggo il valore di ritorno della funzione
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            ' Besides the codes of the other 300 sub, -6 maps to
            ' Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
            ' and -5 to Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste.
            Select Case NumeroErrore
              Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -2
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
              Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
              Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
              Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' Again reached by positive returns, so StringaErrore is non-empty even after a
                ' successful call.
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If
      Connessione.Close()
    Else
      ErroreFunzione = True
    End If
  End Sub

  Friend Sub SPQueryRentadorFlag2ComponenteCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As Guid, ByVal Organizzazione As Guid, ByVal Flag As Guid)
    'Imposto il nome della store procedure
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag2ComponenteCreaOModifica).NomeOggetto
    'Resetto l'errore globale
    ErroreFunzione = False
    'Resetto il numero di errore
    NumeroErrore = 0
    'Apro la connessione
    Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
    Dim Comando As SqlCommand
    Dim ErroreConnessione As Boolean
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try
    If ErroreConnessione = False Then
      'Apro il comando
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      Comando = New SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
      Try
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If ErroreFunzione = False Then
        With TabellaSQL
          If .HasRows = True Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If ErroreFunzione = False Then
        Try
          Comando = New SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If ErroreFunzione = False Then
          'Parametro @Ritorno
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @StringaErrore
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro @SIDQGFlag2
          NomeParametroSQL = "@SIDQGFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = QGFlag
          'Parametro @SIDOrganizzazione
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione
          'Parametro @SIDFlag2
          NomeParametroSQL = "@SIDFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Flag
          'Lancio il comando
          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' Execution exceptions bypass @Ritorno entirely, so StringaDescrizioneErrore30 is not
            ' consulted and StringaErrore keeps the SqlClient message.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If ErroreFunzione = False Then
            'Leggo il valore di ritorno della funzione
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            Try
              StringaErrore = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            If NumeroErrore <> -1 And NumeroErrore <> -2 Then
              StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If
          End If
        End If
      End If
      ' Closes the connection this sub opened; no connection is kept between calls, each sub
      ' builds its own from StringaConnessione.
      Connessione.Close()
    Else
      ErroreFunzione = True
    End If
  End Sub

End Class

' Runs four stored procedures: create-or-modify and delete for Flag1 and for Flag2. Every method
' follows the same steps. It takes the procedure name from Schema_internal by a CodiceOggetto35
' code and opens a connection from the server and database names. It confirms through Sysobjects
' that the procedure exists under dbo, then runs it with two output parameters plus its own
' inputs. Nothing is returned: the outcome is left in the shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which every call resets or overwrites, so the
' caller must read them right after the call.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35
Partial Public Class SP35

#Region "Flag"
  Friend Sub SPFlag1CreaOModifica350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                                    SIDOrganizzazione As Guid, SIDFlag1 As Guid, DescrizioneFlag1 As String,
                                    SwDisabled As Boolean)

    ' The procedure name comes from the schema lookup, not from a literal. It is used three times:
    ' in the existence check, as the command text, and as the key for StringaDescrizioneErrore35.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1CreaOModifica).NomeOggetto

    ' Resets the error flag and number so that values from an earlier call cannot leak into this
    ' one. StringaErrore_internal is not cleared here; each path below assigns it.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    ' StringaConnessione builds the connection string from the server and database names. The
    ' connection is closed at the end of the method on every path that gets past the open.
    Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    'Apre la connessione
    Try
      Connessione.Open()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

      ' Leaves before any command is built, with NumeroErrore_internal still 0 and the open
      ' exception's message in StringaErrore_internal. There is nothing to close, because the open
      ' failed.
      Exit Sub
    End Try

    ' Looks for a row in Sysobjects whose id matches object_id of the bracketed dbo name. A row
    ' exists only if the procedure is present in this database.
    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal += " where id = object_id(@NomeOggetto)"

    Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
    ' The name is passed as a parameter and wrapped as [dbo].[name]. object_id then resolves it in
    ' the dbo schema, and names containing special characters still parse.
    Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
    'Apre il reader
    Try
      ' If this throws, the error flag is set and every later step is skipped except closing the
      ' connection.
      TabellaSQL_internal = Comando.ExecuteReader()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

    End Try

    If Not ErroreFunzione_internal Then
      'Chiude il reader
      With TabellaSQL_internal
        ' Found means the procedure exists, so the flag and message are cleared. Not found means
        ' the database lacks the procedure, and the user-facing resource message is used instead.
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If

        ' The reader must be closed in both branches before the connection can run the stored
        ' procedure. A connection accepts a new command only after its open reader is closed.
        .Close()
      End With
    End If

    If Not ErroreFunzione_internal Then
      Try
        ' Reuses the Comando variable for the real call. With CommandType.StoredProcedure the text
        ' is just the procedure name, and the parameters below are bound by name.
        Comando = New SqlCommand(NomeComando_internal, Connessione)
        Comando.CommandType = CommandType.StoredProcedure

      Catch Errore As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = Errore.Message

      End Try

      If Not ErroreFunzione_internal Then
        'Parametro 1 Valore di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno is an Int output parameter that carries the procedure's result code. Its value
        ' is read back after execution and drives the success test further down.
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro 2 Stringa di errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The output string is sized at 4000 characters. The procedure can return a message of up
        ' to that length in @StringaErrore.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro
        NomeParametroSQL_internal = "@SIDFlag1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

        'Parametro
        NomeParametroSQL_internal = "@DescrizioneFlag1"
        ' VarChar is given no Size, so the length is taken from the value of DescrizioneFlag1 when
        ' the command runs.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag1

        'Parametro
        NomeParametroSQL_internal = "@SwDisabled"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

        Try
          ' ExecuteNonQuery runs the procedure. Its output parameters are filled only if it
          ' returns without throwing.
          Comando.ExecuteNonQuery()

        Catch Errore As Exception
          ErroreFunzione_internal = True
          ' 1001 is the number recorded when execution itself throws. In that case the output
          ' parameters are never read, and the exception text stays as the message.
          NumeroErrore_internal = 1001
          StringaErrore_internal = Errore.Message

        End Try

        If Not ErroreFunzione_internal Then
          'Read Parameters
          Try
            ' If reading or converting @Ritorno throws, the code is forced to -1 and the exception
            ' text becomes the message. The -1 then marks failure and also stops the message from
            ' being replaced below.
            NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
          Catch Errore As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = Errore.Message

          End Try

          Try
            StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
          Catch Errore As Exception
            ' If the output string cannot be read or converted, the message becomes an empty
            ' string rather than keeping older text.
            StringaErrore_internal = ""

          End Try

          ' Only a positive code counts as success. For example, @Ritorno = 1 clears the flag,
          ' while 0, -1 or -2 set it.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If

          ' For codes other than -1 and -2, the text from the procedure is replaced by the
          ' description StringaDescrizioneErrore35 gives for this procedure and code. For example,
          ' 1 gets a looked-up description, -1 keeps the exception text from the read, and -2
          ' keeps whatever the procedure put in @StringaErrore.
          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    ' Closes the connection on every path that reached this point, whether it succeeded or failed.
    Connessione.Close()

  End Sub

  ''' <summary>
  ''' Deletes a Flag1 record through the procedure behind CodiceOggetto35.SPFlag1Elimina. It follows
  ''' the same steps as SPFlag1CreaOModifica350, but sends only the organization and Flag1
  ''' identifiers along with the two output parameters.
  ''' </summary>
  Friend Sub SPFlag1Elimina350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                              SIDOrganizzazione As Guid, SIDFlag1 As Guid)

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag1Elimina).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    'Apre la connessione
    Try
      Connessione.Open()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

      ' A failed open exits here with the error flag set and the exception message, as in the
      ' other methods.
      Exit Sub
    End Try

    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal += " where id = object_id(@NomeOggetto)"

    Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
    Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
    'Apre il reader
    Try
      TabellaSQL_internal = Comando.ExecuteReader()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

    End Try

    If Not ErroreFunzione_internal Then
      'Chiude il reader
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If

        ' Closing the existence-check reader is required before the delete procedure can run on
        ' the same connection.
        .Close()
      End With
    End If

    If Not ErroreFunzione_internal Then
      Try
        Comando = New SqlCommand(NomeComando_internal, Connessione)
        Comando.CommandType = CommandType.StoredProcedure

      Catch Errore As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = Errore.Message

      End Try

      ' The same two output parameters, @Ritorno and @StringaErrore, come first. The result
      ' handling below reads them by name.
      If Not ErroreFunzione_internal Then
        'Parametro 1 Valore di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro 2 Stringa di errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro
        NomeParametroSQL_internal = "@SIDFlag1"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

        Try
          Comando.ExecuteNonQuery()

        Catch Errore As Exception
          ErroreFunzione_internal = True
          ' As in every method here, 1001 marks an exception thrown by the procedure call itself,
          ' not a code returned by the procedure.
          NumeroErrore_internal = 1001
          StringaErrore_internal = Errore.Message

        End Try

        If Not ErroreFunzione_internal Then
          'Read Parameters
          Try
            NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
          Catch Errore As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = Errore.Message

          End Try

          Try
            StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
          Catch Errore As Exception
            StringaErrore_internal = ""

          End Try

          ' Success again needs a positive @Ritorno. A delete that returns 0 is reported as an
          ' error.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If

          ' Codes -1 and -2 keep their own message text. Every other code is replaced by the
          ' description looked up for the delete procedure's name.
          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    ' The connection is released here on all paths that opened it.
    Connessione.Close()

  End Sub

  ''' <summary>
  ''' Creates or modifies a Flag2 record through CodiceOggetto35.SPFlag2CreaOModifica. The steps
  ''' match the Flag1 version, with the Flag2 identifier and description in place of the Flag1 ones.
  ''' </summary>
  Friend Sub SPFlag2CreaOModifica350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                                    SIDOrganizzazione As Guid, SIDFlag2 As Guid, DescrizioneFlag2 As String,
                                    SwDisabled As Boolean)

    ' The procedure name also selects which error descriptions StringaDescrizioneErrore35 returns
    ' for this call.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2CreaOModifica).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    'Apre la connessione
    Try
      Connessione.Open()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

      ' An open failure leaves NumeroErrore_internal at 0 with the error flag set.
      Exit Sub
    End Try

    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal += " where id = object_id(@NomeOggetto)"

    Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
    Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
    'Apre il reader
    Try
      TabellaSQL_internal = Comando.ExecuteReader()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

    End Try

    If Not ErroreFunzione_internal Then
      'Chiude il reader
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          ' Reached when object_id finds no dbo procedure with this name. The call is then skipped
          ' and the resource message is reported.
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If

        .Close()
      End With
    End If

    If Not ErroreFunzione_internal Then
      Try
        Comando = New SqlCommand(NomeComando_internal, Connessione)
        Comando.CommandType = CommandType.StoredProcedure

      Catch Errore As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = Errore.Message

      End Try

      If Not ErroreFunzione_internal Then
        'Parametro 1 Valore di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro 2 Stringa di errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro
        NomeParametroSQL_internal = "@SIDFlag2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

        'Parametro
        NomeParametroSQL_internal = "@DescrizioneFlag2"
        ' As with Flag1, the description is sent as VarChar with its length inferred from the
        ' value.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag2

        'Parametro
        NomeParametroSQL_internal = "@SwDisabled"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

        Try
          ' Runs the procedure. If this throws, NumeroErrore_internal becomes 1001 and the outputs
          ' are not read.
          Comando.ExecuteNonQuery()

        Catch Errore As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = Errore.Message

        End Try

        If Not ErroreFunzione_internal Then
          'Read Parameters
          Try
            NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
          Catch Errore As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = Errore.Message

          End Try

          Try
            StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
          Catch Errore As Exception
            StringaErrore_internal = ""

          End Try

          ' A positive return code is the only outcome treated as success.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If

          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            ' Replaces the text from the procedure with the shared description for this procedure
            ' name and code, except for -1 and -2.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    ' Closes the connection opened at the start of this method.
    Connessione.Close()

  End Sub

  ''' <summary>
  ''' Deletes a Flag2 record through CodiceOggetto35.SPFlag2Elimina, passing the organization and
  ''' Flag2 identifiers. Its result is left in the same shared fields as every other method.
  ''' </summary>
  Friend Sub SPFlag2Elimina350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                              SIDOrganizzazione As Guid, SIDFlag2 As Guid)

    ' This line must run first, because the existence check and the error lookup both depend on
    ' NomeComando_internal.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2Elimina).NomeOggetto

    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    'Apre la connessione
    Try
      Connessione.Open()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

      ' Exits without touching the command or reader fields when the connection cannot be opened.
      Exit Sub
    End Try

    StringaSQL_internal = "Select * from Sysobjects"
    StringaSQL_internal += " where id = object_id(@NomeOggetto)"

    Dim Comando As New SqlCommand(StringaSQL_internal, Connessione)
    Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
    'Apre il reader
    Try
      TabellaSQL_internal = Comando.ExecuteReader()

    Catch Errore As Exception
      ErroreFunzione_internal = True
      StringaErrore_internal = Errore.Message

    End Try

    If Not ErroreFunzione_internal Then
      'Chiude il reader
      With TabellaSQL_internal
        If .HasRows Then
          StringaErrore_internal = ""
          ErroreFunzione_internal = False
        Else
          ErroreFunzione_internal = True
          StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
        End If

        ' Frees the connection from the existence-check reader so the delete can run on it.
        .Close()
      End With
    End If

    If Not ErroreFunzione_internal Then
      Try
        Comando = New SqlCommand(NomeComando_internal, Connessione)
        Comando.CommandType = CommandType.StoredProcedure

      Catch Errore As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = Errore.Message

      End Try

      If Not ErroreFunzione_internal Then
        'Parametro 1 Valore di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro 2 Stringa di errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro
        NomeParametroSQL_internal = "@SIDFlag2"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

        Try
          ' Execution errors are caught here and recorded as 1001 together with the exception
          ' message.
          Comando.ExecuteNonQuery()

        Catch Errore As Exception
          ErroreFunzione_internal = True
          NumeroErrore_internal = 1001
          StringaErrore_internal = Errore.Message

        End Try

        If Not ErroreFunzione_internal Then
          'Read Parameters
          Try
            NumeroErrore_internal = Comando.Parameters.Item("@Ritorno").Value
          Catch Errore As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = Errore.Message

          End Try

          Try
            StringaErrore_internal = Comando.Parameters.Item("@StringaErrore").Value
          Catch Errore As Exception
            StringaErrore_internal = ""

          End Try

          ' Converts the return code into the boolean result: greater than zero is success,
          ' anything else is failure.
          If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
          End If

          ' Codes -1 and -2 keep their text; every other code gets the looked-up description for
          ' the delete procedure.
          If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
          End If
        End If
      End If
    End If

    ' The final close, reached on every path after a successful open.
    Connessione.Close()

  End Sub

#End Region

End Class

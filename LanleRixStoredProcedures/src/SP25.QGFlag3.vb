' Wraps five stored procedures that add, link, unlink and delete flag-2 and flag-3 general query
' records. Every method runs the same sequence on its own connection: look up the procedure name
' from the schema, confirm in the catalog that it exists, call it with an InputOutput return code
' plus GUID or text arguments, then turn that code into a message. Results are left in class-level
' fields rather than returned: ErroreFunzione marks failure, NumeroErrore holds the code, and
' StringaErrore holds the text. Callers read these fields after the call. No call order is needed
' between the methods.
Imports System.Data.SqlClient

Partial Public Class SP25

#Region "Dichiarazioni"

#End Region

#Region "Query Rentador Flag 2"

    ''' <summary>
    ''' Removes the link between a flag-2 general query, an organisation and a flag through the
    ''' procedure mapped to SPQueryRentadorFlag2ComponenteElimina; a return of 1 is reported as a
    ''' successful deletion.
    ''' </summary>
    Friend Sub EliminaQGFlag2Componente(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)

        ' The name comes from the schema table keyed by an enum code, so the existence check and
        ' the call always use the same name. NomeComando is a class-level field that also feeds
        ' the unspecified-error text at the end.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag2ComponenteElimina).NomeOggetto
        ' Both status fields outlive each call, so they are reset here. An ErroreFunzione still
        ' True from an earlier failure would otherwise stop the method at the first check, and a
        ' stale NumeroErrore would be read after an early exit.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As SqlConnection = New SqlClient.SqlConnection( _
                    StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' A failed Open leaves NumeroErrore at 0, and only StringaErrore carries the exception
            ' text. Nothing is closed on this exit because the connection never opened.
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then Exit Sub

        ' object_id yields NULL for an unknown name, so a missing procedure gives an empty result
        ' rather than an error. The HasRows test below turns that empty result into the
        ' not-available message.
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
        ' The name is bound as a parameter, not pasted into the SQL text. For NomeComando X the
        ' value sent is [dbo].[X].
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' TabellaSQL is read only when ExecuteReader succeeded. On failure the field is not
        ' reassigned and may still hold a reader from an earlier call.
        If ErroreFunzione = False Then
            With TabellaSQL
                If .HasRows = True Then
                    ' An existing procedure clears StringaErrore here. Methods whose success case
                    ' sets no message rely on this empty string.
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the procedure. A
                ' SqlConnection allows one open reader at a time unless multiple active result
                ' sets are enabled.
                .Close()
            End With
        End If
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' ComandoSQL is replaced by a StoredProcedure command, so the text is only the
            ' procedure name and parameters are bound by name.
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' The return slot is seeded with 0. If the procedure never assigns it, 0 comes back and is
        ' treated as a failure carrying the unspecified-error text with [0].
        NomeParametroSQL = "@Ritorno"
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        ComandoSQL.Parameters(NomeParametroSQL).Value = 0
        ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' Bound by name, so the order of these Add calls does not matter, but each name must match
        ' the procedure's parameter exactly.
        NomeParametroSQL = "@SIDQGFlag2"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = QGFlag

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDFlag2"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks an execution that threw, so callers can tell it apart from a code
            ' returned by the procedure. ErroreFunzione is already True, so the code table below
            ' is skipped.
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' The SmallInt output widens to Integer without loss. A DBNull in the parameter would make
        ' CType throw here, outside any Try.
        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
        ' Any positive code counts as success, not only 1. A return of 2 sets ErroreFunzione to
        ' False while Case Else still writes the unspecified-error text ending in [2].
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Zero and the unlisted negative codes fall to Case Else. It appends the procedure name
        ' and raw code so an unknown result can still be traced, for example name [-7].
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
        ' Each earlier exit after Open closes the connection itself, so this Close covers only the
        ' path that reached the code table.
        ConnessioneSQL.Close()

    End Sub

#End Region

#Region "Query Rentador Flag 3"

    ''' <summary>
    ''' Runs the procedure mapped to SPQueryRentadorFlag3CreaOModifica with the flag-3 identifier
    ''' and its description; this method has no specific success message, so a positive code also
    ''' ends in Case Else.
    ''' </summary>
    Friend Sub NuovoQGFlag3(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid, ByVal Descrizione As String)

        ' Same sequence as the flag-2 unlink above. Only the mapped procedure, its two arguments
        ' and the code table differ.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag3CreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As SqlConnection = New SqlClient.SqlConnection( _
                    StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' Exits with ErroreFunzione True and NumeroErrore 0, the same result a caller sees for a
        ' procedure return of 0.
        If ErroreFunzione = True Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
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
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        ' Reached both when the catalog query threw and when the procedure was not found;
        ' StringaErrore tells the two apart.
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        NomeParametroSQL = "@Ritorno"
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        ComandoSQL.Parameters(NomeParametroSQL).Value = 0
        ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' Here @SIDQGFlag3 receives the Flag argument. The component methods below send the query
        ' identifier under the same name.
        NomeParametroSQL = "@SIDQGFlag3"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

        ' No size is given, so ADO.NET sizes the VarChar from the string's length. A Nothing
        ' description is not sent as SQL NULL, because a parameter whose Value is Nothing is left
        ' out of the call.
        NomeParametroSQL = "@DescrizioneQGFlag3"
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
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' A positive code here clears ErroreFunzione. A non-positive one sets it even though
        ' ExecuteNonQuery succeeded.
        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Case 1 sets nothing, so on success StringaErrore keeps the empty string written when the
        ' procedure was found. Codes above 1 still reach Case Else.
        Select Case NumeroErrore
            Case 1
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            ' -2 shares the generic execution-error text with -1, so only NumeroErrore
            ' distinguishes the two.
            Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
        ' Closed on both success and failure codes; the code table never exits early.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Links an organisation and a flag to a flag-3 general query through the procedure mapped to
    ''' SPQueryRentadorFlag3ComponenteCreaOModifica.
    ''' </summary>
    Friend Sub NuovoQGFlag3Componente(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, _
                                      ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)

        ' Same sequence as NuovoQGFlag3, with the three identifiers of the flag-2 unlink but sent
        ' to the flag-3 component procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag3ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As SqlConnection = New SqlClient.SqlConnection( _
                    StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' No Close is needed on this exit since Open did not succeed.
        If ErroreFunzione = True Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
        ' The bracketed dbo prefix means a procedure under another schema is reported as not
        ' available.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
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
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        NomeParametroSQL = "@Ritorno"
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        ComandoSQL.Parameters(NomeParametroSQL).Value = 0
        ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' QGFlag goes to @SIDQGFlag3 and Flag to @SIDFlag3. Swapping the two arguments at the call
        ' site would not be caught here, since both are GUIDs.
        NomeParametroSQL = "@SIDQGFlag3"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = QGFlag

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDFlag3"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' A thrown execution sets NumeroErrore to 1001, which the code table never reaches.
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' The code from the procedure replaces the 0 seeded into @Ritorno; a procedure that leaves
        ' it untouched yields a failure.
        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Case 1 leaves StringaErrore empty, as in NuovoQGFlag3. -5 and -6 appear only in this
        ' method's table and map to the resources for an included object that does not exist and
        ' one already in the list.
        Select Case NumeroErrore
            Case 1
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
            Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
        ' Every path through the code table ends here with the connection closed.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Deletes a flag-3 general query through the procedure mapped to SPQueryRentadorFlag3Elimina;
    ''' a return of 1 is reported as a successful deletion.
    ''' </summary>
    Friend Sub EliminaQGFlag3(ByVal Server As String, ByVal DataBase As String, ByVal Flag As System.Guid)

        ' Same sequence again, sending only the query identifier to the mapped delete procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag3Elimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As SqlConnection = New SqlClient.SqlConnection( _
                    StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' An unreachable server leaves ErroreFunzione True, NumeroErrore 0 and the connection
        ' exception text in StringaErrore.
        If ErroreFunzione = True Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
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
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        ' Exits before any procedure call, so a missing procedure never changes data.
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        NomeParametroSQL = "@Ritorno"
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        ComandoSQL.Parameters(NomeParametroSQL).Value = 0
        ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' The only argument. The code table below is what distinguishes this delete from the
        ' component unlink.
        NomeParametroSQL = "@SIDQGFlag3"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' 1001 is set only when ExecuteNonQuery throws, never from the return slot.
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' For example, a return of -5 gives ErroreFunzione True and the not-empty message.
        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' -5 appears only in this method's table and maps to the resource for an object that is
        ' not empty. -2 is not listed here, so it falls to Case Else.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
        ' Reached on every code, positive or not.
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Removes the link between a flag-3 general query, an organisation and a flag through the
    ''' procedure mapped to SPQueryRentadorFlag3ComponenteElimina; the parameters and result
    ''' handling follow the flag-2 version.
    ''' </summary>
    Friend Sub EliminaQGFlag3Componente(ByVal Server As String, ByVal DataBase As String, ByVal QGFlag As System.Guid, _
                                        ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)

        ' Mirrors the flag-2 unlink, with the flag-3 parameter names and the mapped flag-3
        ' procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorFlag3ComponenteElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As SqlConnection = New SqlClient.SqlConnection( _
                    StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        ' Exits without touching StringaSQL or TabellaSQL, so those fields keep values from any
        ' earlier call.
        If ErroreFunzione = True Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = ComandoSQL.ExecuteReader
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
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If
        ' Both a thrown catalog query and a missing procedure end here with the connection closed.
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        NomeParametroSQL = "@Ritorno"
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        ComandoSQL.Parameters(NomeParametroSQL).Value = 0
        ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' The procedure matches the link by the query, organisation and flag identifiers, so all
        ' three must name the link created by NuovoQGFlag3Componente.
        NomeParametroSQL = "@SIDQGFlag3"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = QGFlag

        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        NomeParametroSQL = "@SIDFlag3"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

        Try
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            ' Callers comparing NumeroErrore to 1001 can detect an exception from the procedure
            ' call itself.
            NumeroErrore = 1001
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' Same conversion as the other methods; the SmallInt range easily fits in Integer.
        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
        If NumeroErrore > 0 Then
            ErroreFunzione = False
        Else
            ErroreFunzione = True
        End If
        ' Only 1 gets a success message. -2, -5 and -6 have no entry here and fall to Case Else
        ' with the raw code, for example name [-6].
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select
        ' The last step on every path that reached the code table.
        ConnessioneSQL.Close()

    End Sub

#End Region

End Class

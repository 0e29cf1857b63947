' Removes a document from a hardware item or from a call-history record, and renames a document
' attached to a hardware model or to a hardware item, each by calling a SQL Server stored
' procedure whose name is looked up in Schema by a CodiceOggetto25 code. All four methods run the
' same sequence: open a connection, confirm through Sysobjects that the procedure exists, bind an
' InputOutput @Ritorno plus the key parameters, execute, and translate @Ritorno into a resource
' message. Results come back through class fields shared with the rest of SP25 rather than return
' values. ErroreFunzione, NumeroErrore and StringaErrore are reset at the start of each call, so a
' caller must read them right after the call, before another method overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP25

#Region " Documento Elimina "

    Friend Sub EliminaDocumentoDaHardware(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDDocumento As System.Guid)

        Dim ErroreConnessione As Boolean
        Dim DBConnessione As SqlConnection
        Dim DBComando As SqlCommand

        ' Resolved first so the existence check, the command and the unspecified-error message all
        ' use the same procedure name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoHardwareElimina).NomeOggetto

        ' These fields are shared by every method of the class, so they are reset here; otherwise
        ' values left by a previous call would leak into this result.
        ErroreFunzione = False
        NumeroErrore = 0
        DBConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBConnessione.Open()
        Catch ex As Exception
            ' A failed Open only records the exception text. ErroreFunzione is set in the Else
            ' branch at the end, so the whole body below is skipped.
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica esistenza stored procedure 
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the query yields no rows when the
            ' procedure is absent. The name is bracketed and qualified with dbo so it resolves in
            ' that schema even if it contains characters that need quoting.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            DBComando = New SqlCommand(StringaSQL, DBConnessione)
            DBComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBComando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' An empty result means this database lacks the procedure. That case is
                    ' reported as a version mismatch, instead of letting the later call fail with
                    ' a raw SQL error.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this connection,
                    ' because by default a connection allows only one open reader at a time.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                ' Preparazione comando 
                Try
                    ' DBComando is reused: the existence-check command is replaced by one that
                    ' names the procedure itself and is run as a stored procedure.
                    DBComando = New SqlCommand(NomeComando, DBConnessione)
                    DBComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' Parametri del comando 
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is InputOutput and seeded with 0. If the procedure never assigns
                    ' it, the value read back is 0, which falls into the error branch below.
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    DBComando.Parameters(NomeParametroSQL).Value = 0
                    DBComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDHardware

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    ' Esecuzione comando 
                    Try
                        DBComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception thrown by the call itself, which keeps it apart
                        ' from codes returned through @Ritorno. No other step sets it.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' Output values are available only after ExecuteNonQuery returns, so
                        ' @Ritorno is read here. Any positive value counts as success; zero and
                        ' negatives are failures. For example, @Ritorno = 0 gives ErroreFunzione
                        ' True and a message ending in " (" & NomeComando & " [0])".
                        NumeroErrore = DBComando.Parameters.Item("@Ritorno").Value
                        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
                        ' These codes belong to this procedure: here -4 means the object does not
                        ' exist. Only 1 has its own success text; any other positive code still
                        ' counts as success but gets the unspecified-error text with the raw
                        ' number.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' Reached only when Open succeeded, whatever happened in the later stages, so the
            ' connection opened above is closed on every path through this branch.
            DBConnessione.Close()

        Else
            ' NumeroErrore stays 0 here and StringaErrore keeps the exception text from Open.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Same flow as EliminaDocumentoDaHardware, but the document is located in a call-history
    ''' record by organization, reference year and call number instead of by a hardware item.
    ''' </summary>
    Friend Sub EliminaDocumentoDaStoricoChiamate(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As System.Guid)

        Dim ErroreConnessione As Boolean
        Dim DBConnessione As SqlConnection
        Dim DBComando As SqlCommand

        ' The code differs from the hardware deletion, so this method calls a different procedure,
        ' even though the checks and the result handling are the same.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoChiamataElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        DBConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica esistenza stored procedure 
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            DBComando = New SqlCommand(StringaSQL, DBConnessione)
            DBComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' If the query throws, ErroreFunzione is set and the steps below are skipped,
                ' which leaves the connection to be closed before returning.
                TabellaSQL = DBComando.ExecuteReader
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

                ' Preparazione comando 
                Try
                    ' Building the command only sets the name and type; errors in parameter
                    ' binding or execution surface in the later Try blocks.
                    DBComando = New SqlCommand(NomeComando, DBConnessione)
                    DBComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' Parametri del comando 
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    DBComando.Parameters(NomeParametroSQL).Value = 0
                    DBComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    ' AnnoRiferimento is Int16, which matches SmallInt exactly, so every value the
                    ' parameter can hold reaches the procedure unchanged.
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = AnnoRiferimento

                    NomeParametroSQL = "@NumeroChiamata"
                    ' NumeroChiamata is an Integer and maps one-to-one onto SQL Int.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = NumeroChiamata

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    ' Esecuzione comando 
                    Try
                        DBComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' The same 1001 marker as in the hardware deletion lets callers treat
                        ' execution exceptions alike across methods.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = DBComando.Parameters.Item("@Ritorno").Value
                        ' Success again means a strictly positive @Ritorno, so 0 from a procedure
                        ' that leaves the output unset is treated as a failure.
                        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
                        ' The mapping matches the hardware deletion: 1 gives the deleted message,
                        ' -1, -3 and -4 have the same meanings, and any other code is shown with
                        ' the procedure name and raw number.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' Closes the connection after the existence check and the call have both used it.
            DBConnessione.Close()

        Else
            ' The message from the failed Open is kept; NumeroErrore remains 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

#Region " Documento Modifica Nome "

    ''' <summary>
    ''' Renames a document attached to a hardware model. The model is addressed by type, producer
    ''' and model identifiers within the organization, and all four keys are passed to the
    ''' procedure. Reporting follows the same fields and success rule as the deletion methods.
    ''' </summary>
    Friend Sub ModificaNomeDocumentoInModelloHardware(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoHardware As System.Guid, ByVal SIDProduttoreHardware As System.Guid, ByVal SIDModelloHardware As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)

        Dim ErroreConnessione As Boolean
        Dim DBConnessione As SqlConnection
        Dim DBComando As SqlCommand

        ' The procedure name comes from the model-rename code and is used by the existence check,
        ' the call and the error text.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoModelloHardwareModificaNome).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        DBConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica esistenza stored procedure 
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            DBComando = New SqlCommand(StringaSQL, DBConnessione)
            ' The same dbo-qualified, bracketed lookup as the other methods. A missing procedure
            ' stops the run with the version message before any parameter is built.
            DBComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBComando.ExecuteReader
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

                ' Preparazione comando 
                Try
                    DBComando = New SqlCommand(NomeComando, DBConnessione)
                    DBComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' Parametri del comando 
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    DBComando.Parameters(NomeParametroSQL).Value = 0
                    ' Seeded with 0 and read back after execution, as in the other methods; a
                    ' procedure that skips assigning it yields a failure.
                    DBComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    ' The three hardware keys identify the model together; each is bound
                    ' separately as a UniqueIdentifier.
                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDTipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDModelloHardware

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    ' VarChar is bound with no size, so SqlClient sizes the parameter from the
                    ' assigned string at execution time, and the name is sent as non-Unicode text.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    ' Esecuzione comando 
                    Try
                        DBComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' An exception here, such as a procedure signature that does not accept
                        ' these parameters, is reported as 1001 with the exception message.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = DBComando.Parameters.Item("@Ritorno").Value
                        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
                        ' This procedure has the widest code set. -8 is a missing object, -7 a
                        ' duplicate name, -6 an empty name, -5 a read-only organization, -4 an
                        ' organization not present and -3 outside the license terms. Note that -4
                        ' differs from its meaning in the deletion methods.
                        Select Case NumeroErrore
                            Case 1
                                ' The success text is the generic command-executed message, not a
                                ' rename-specific one.
                                StringaErrore = My.Resources.Resources.Comando_eseguito_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' Closes the connection opened for this rename once the check and the call are done.
            DBConnessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Renames a document attached to a single hardware item. It has the same structure as the
    ''' model rename but uses one hardware key instead of three, and its procedure returns a
    ''' differently numbered set of codes.
    ''' </summary>
    Friend Sub ModificaNomeDocumentoInHardware(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As String)

        Dim ErroreConnessione As Boolean
        Dim DBConnessione As SqlConnection
        Dim DBComando As SqlCommand

        ' The hardware-rename code selects a different procedure from the model rename, although
        ' the parameter shape is almost the same.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoHardwareModificaNome).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        DBConnessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica esistenza stored procedure 
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            DBComando = New SqlCommand(StringaSQL, DBConnessione)
            ' A missing procedure produces the version message, and ErroreFunzione stays True
            ' through the rest of the method.
            DBComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBComando.ExecuteReader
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

                ' Preparazione comando 
                Try
                    DBComando = New SqlCommand(NomeComando, DBConnessione)
                    DBComando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' Parametri del comando 
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    DBComando.Parameters(NomeParametroSQL).Value = 0
                    ' Read back into NumeroErrore after the call; the seed of 0 means an
                    ' unassigned output ends as a failure.
                    DBComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDHardware

                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBComando.Parameters(NomeParametroSQL).Value = SIDDocumento

                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = DBComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The name is bound as VarChar, sized from the string, as in the model rename.
                    DBComando.Parameters(NomeParametroSQL).Value = NomeDocumento

                    ' Esecuzione comando 
                    Try
                        DBComando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' Execution exceptions are marked 1001, the same as in the other three
                        ' methods.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = DBComando.Parameters.Item("@Ritorno").Value
                        ' Any positive code sets ErroreFunzione False, so callers should check
                        ' ErroreFunzione rather than test NumeroErrore for exactly 1.
                        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
                        ' The codes are numbered differently from the model rename: here -6 is a
                        ' duplicate name, -5 a missing object and -4 an empty name. Copying a
                        ' mapping between the two methods would therefore show the wrong messages.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Nome_documento_modificato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' Closes the connection opened at the start, after the check and the call have used
            ' it.
            DBConnessione.Close()

        Else
            ' The failure to open is reported through ErroreFunzione and the message from Open,
            ' with NumeroErrore left at 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

End Class

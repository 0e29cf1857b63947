Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Partial Public Class SP30
    '------------------------------------------
    'Dichiarazioni
    '------------------------------------------

    Friend Sub SPServizioAccessorioElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal ServizioAccessorio As System.Guid)
        ' Deletes one accessory service of an organization through the procedure registered under
        ' CodiceOggetto30.SPServizioAccessorioElimina, with no error-text output. On return,
        ' ErroreFunzione is False only when the procedure gave a positive @Ritorno. StringaErrore
        ' is assigned on every path, with either an exception text, the availability notice or the
        ' message chosen from @Ritorno.
        Dim OggettoConnessione As System.Data.SqlClient.SqlConnection
        Dim OggettoComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' The name is resolved first because three later steps need it: the existence check, the
        ' command text of the call and the fallback message for unknown codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioElimina).NomeOggetto

        ' Resets the shared outcome members so that a result from an earlier call cannot leak into
        ' this one. StringaErrore is not reset here, but every path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0

        OggettoConnessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' If Open throws, only the local ErroreConnessione flag is raised here. ErroreFunzione
            ' is set in the Else branch at the end, and NumeroErrore stays 0.
            OggettoConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' object_id returns NULL for a name that does not exist in dbo, so this query yields
            ' no rows when the procedure is not deployed in the target database. A missing
            ' procedure is then reported with its own message instead of a generic execution
            ' error.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, OggettoConnessione)
            Try
                ' If this lookup fails, the method stops before any parameter is bound, but it
                ' still reaches the Close of the connection below.
                TabellaSQL = OggettoComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' HasRows alone decides availability; the row contents are never read.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a SqlConnection without multiple active result sets
                    ' allows only one open reader at a time.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                'Aggiungo i parametri
                Try
                    ' A second SqlCommand replaces the lookup command. With
                    ' CommandType.StoredProcedure the text is taken as the procedure name, and
                    ' parameters are matched by name rather than by position.
                    OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, OggettoConnessione)
                    OggettoComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    ' @Ritorno carries the procedure's result code. It is declared as an Output
                    ' parameter, not as a ReturnValue, so the procedure must declare an output
                    ' parameter with exactly this name. The initial 0 is only the value sent in.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDServizioAccessorio"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = ServizioAccessorio

                    Try
                        ' ExecuteNonQuery is enough because only the output parameters matter. A
                        ' server error raised inside the procedure surfaces as an exception and
                        ' lands in the Catch.
                        OggettoComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an execution that threw. Although the code is positive, it
                        ' comes with ErroreFunzione True, so callers must test ErroreFunzione and
                        ' not the sign of NumeroErrore.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Output values are available only after execution completes. The Object
                        ' value is converted to Integer by VB's implicit conversion.
                        NumeroErrore = OggettoComandoSQL.Parameters("@Ritorno").Value

                        ' Only strictly positive codes count as success, so a 0 from the procedure
                        ' is a failure. For example, 1 gives ErroreFunzione False with the deleted
                        ' message, while 0 gives True and falls to Case Else.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' These codes belong to this procedure: -8 means the object does not
                        ' exist, and -6 means it is still assigned to at least one assistance
                        ' call. The same numbers mean other things in the Flag1 methods, so each
                        ' table must be kept in step with its own procedure.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Covers 0 and any code not listed. For example, a return of -2
                                ' yields the generic text followed by the procedure name and
                                ' "[-2]" in parentheses, so the raw code stays visible.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached after success and after every handled failure, so the connection opened
            ' above is released before the Sub returns.
            OggettoConnessione.Close()
        Else
            ' After a connection failure, NumeroErrore stays 0 and StringaErrore holds the message
            ' thrown by Open.
            ErroreFunzione = True
        End If

    End Sub
    Friend Sub SPServizioAccessorioElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal ServizioAccessorio As System.Guid)
        Dim OggettoConnessione As System.Data.SqlClient.SqlConnection
        Dim OggettoComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServizioAccessorioElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        OggettoConnessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, OggettoConnessione)
            Try
                TabellaSQL = OggettoComandoSQL.ExecuteReader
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
                'Aggiungo i parametri
                Try
                    OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, OggettoConnessione)
                    OggettoComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    ' The procedure can return its own error text through this output; its
                    ' contents are used only for codes -1 and -2 below.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = System.Data.SqlDbType.NVarChar
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, otherwise
                    ' SqlClient rejects the command. 4000 is the largest non-MAX nvarchar length,
                    ' so longer text coming back is cut to that size.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDServizioAccessorio"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = ServizioAccessorio

                    Try
                        OggettoComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' The code is read before the text so that the decision at the end can
                        ' depend on it.
                        NumeroErrore = OggettoComandoSQL.Parameters("@Ritorno").Value

                        ' Assigning the Object value to a String throws when the procedure left
                        ' the output NULL (DBNull), so this Try turns that case into an empty
                        ' string instead of a failure of the whole call.
                        Try
                            StringaErrore = OggettoComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The success rule is the same as in the 300 method: positive means
                        ' success, and 0 or a negative code means failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2, the text the procedure wrote into @StringaErrore is kept.
                        ' Every other code, success codes included, gets the description
                        ' StringaDescrizioneErrore30 builds from the procedure name and code. For
                        ' example, a return of 1 discards any server text and uses that function's
                        ' message.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If

                End If
            End If
            OggettoConnessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub
    ''' <summary>
    ''' Creates or updates a Flag1 entry of an organization. The procedure decides which one it does
    ''' and reports 1 for a creation and 2 for a modification. Unlike the deletions, it also sends a
    ''' description text.
    ''' </summary>
    Friend Sub SPFlag1CreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag1 As System.Guid, ByVal Descrizione As String)
        Dim OggettoConnessione As System.Data.SqlClient.SqlConnection
        Dim OggettoComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' Looked up under SPFlag1CreaOModifica. Both create-or-modify methods resolve the same
        ' entry and differ only in the parameters they bind.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1CreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        OggettoConnessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, OggettoConnessione)
            Try
                TabellaSQL = OggettoComandoSQL.ExecuteReader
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
                'Aggiungo i parametri
                Try
                    OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, OggettoConnessione)
                    OggettoComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Flag1

                    ' No Size is set, so SqlClient sizes the parameter from the length of the
                    ' string passed in.
                    NomeParametroSQL = "@DescrizioneFlag1"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ' A thrown execution, for example a type or length mismatch in the
                        ' procedure, ends here with code 1001 and the exception text.
                        OggettoComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = OggettoComandoSQL.Parameters("@Ritorno").Value

                        ' Both 1 and 2 are positive and therefore success; every negative code is
                        ' a failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In this table, -1 and -2 share the same execution-error message, so
                        ' callers can tell them apart only through NumeroErrore. Here -7 means a
                        ' missing object and -6 a system object that cannot be changed.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' 2 is the modification result. Like 1, it leaves ErroreFunzione
                            ' False, and only the message differs.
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
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            OggettoConnessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub
    Friend Sub SPFlag1CreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag1 As System.Guid, ByVal Descrizione As String)
        Dim OggettoConnessione As System.Data.SqlClient.SqlConnection
        Dim OggettoComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1CreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        OggettoConnessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, OggettoConnessione)
            Try
                TabellaSQL = OggettoComandoSQL.ExecuteReader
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
                'Aggiungo i parametri
                Try
                    OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, OggettoConnessione)
                    OggettoComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    ' Declared before the inputs, as in the deletion variant. Binding is by name,
                    ' so the order in the collection does not affect the procedure.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = System.Data.SqlDbType.NVarChar
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Flag1

                    NomeParametroSQL = "@DescrizioneFlag1"
                    TipoParametroSQL = System.Data.SqlDbType.VarChar
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        OggettoComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        NumeroErrore = OggettoComandoSQL.Parameters("@Ritorno").Value

                        Try
                            ' A NULL output would throw on this String assignment, hence the empty
                            ' fallback.
                            StringaErrore = OggettoComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For example, a return of -7 discards whatever the procedure wrote and
                        ' takes StringaDescrizioneErrore30's text for -7, while -2 keeps the
                        ' procedure's own text.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If

                End If
            End If
            OggettoConnessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub
    Friend Sub SPFlag1Elimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        Dim OggettoConnessione As System.Data.SqlClient.SqlConnection
        Dim OggettoComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' Resolved under SPFlag1Elimina, a separate entry from the create-or-modify procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1Elimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        OggettoConnessione = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            OggettoConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, OggettoConnessione)
            Try
                TabellaSQL = OggettoComandoSQL.ExecuteReader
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
                'Aggiungo i parametri
                Try
                    OggettoComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, OggettoConnessione)
                    OggettoComandoSQL.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = System.Data.SqlDbType.Int
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The parameter name must match the procedure's declaration even though the
                    ' argument is called Flag.
                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL = OggettoComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    OggettoComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                    Try
                        OggettoComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        ' Read only when ExecuteNonQuery did not throw, so NumeroErrore is either
                        ' 1001 from the Catch or the procedure's own code, never both.
                        NumeroErrore = OggettoComandoSQL.Parameters("@Ritorno").Value

                        ' Same rule as the other methods: only a positive code is success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In this procedure -9 means the object was not found and -8 means a
                        ' failure while removing it from the QueryRentador tables. The code table
                        ' of the service deletion does not apply here.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                            ' Here -7 is the refusal because the object is still assigned to an
                            ' assistance call, which the accessory-service deletion reports as -6.
                            ' Here -6 is the system-object refusal.
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Covers 0 and every code not listed. For example, -2 is not in this
                            ' procedure's table, so it yields the generic text with the name and
                            ' "[-2]" appended.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closing here covers both the successful path and every handled failure after Open
            ' succeeded.
            OggettoConnessione.Close()
        Else
            ' As in the other methods, a failed Open leaves NumeroErrore at 0 with the exception
            ' message in StringaErrore.
            ErroreFunzione = True
        End If

    End Sub
End Class

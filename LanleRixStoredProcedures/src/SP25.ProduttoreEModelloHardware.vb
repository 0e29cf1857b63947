' Runs four stored procedures, each scoped to an organization GUID: delete a hardware type, create
' or modify a hardware producer, delete a producer, and create or modify a hardware model. Every
' method follows the same path. It resolves the procedure name from Schema, opens its own
' SqlConnection and confirms in sysobjects that the procedure exists. It then binds @Ritorno plus
' the key parameters, runs the procedure and turns @Ritorno into a resource message. Nothing is
' returned: the outcome is left in the class-level fields NomeComando, ErroreFunzione,
' NumeroErrore and StringaErrore, so a caller must read them before calling another method, which
' overwrites them. The keys nest, so a producer is passed with its hardware type and a model with
' both its type and its producer.
Imports System.Data.SqlClient

Partial Public Class SP25

    Friend Sub EliminaTipoHardware(Server As String, DataBase As String, Organizzazione As System.Guid, TipoHardware As System.Guid)
        Dim ErroreDiConnessione As Boolean

        ' The name comes from the Schema catalog, and this one value feeds the existence check,
        ' the stored procedure command and the generic error text at the end.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPTipoHardwareElimina).NomeOggetto
        ' The status fields are shared class state, so they are reset first; otherwise a previous
        ' call's failure would block every stage here, since each stage runs only while
        ' ErroreFunzione is False.
        ErroreFunzione = False
        NumeroErrore = 0


        ' StringaConnessione builds the connection string from the server and database names;
        ' nothing touches the server until Open.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        ' A failed Open is recorded only in the local ErroreDiConnessione and in StringaErrore;
        ' ErroreFunzione is set True in the final Else, and NumeroErrore stays 0 in that case.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreDiConnessione = False Then

            'Controllo della presenza della stored procedure
            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the dbo-qualified name, so a row comes back only if the object
            ' exists; a database lacking this procedure is detected before any call is attempted.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name travels as a parameter rather than inside the SQL text, and the brackets
            ' make object_id read it as one identifier in the dbo schema.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' If the lookup query itself throws, the method stops with NumeroErrore still 0,
                ' which tells it apart from an execution failure below, which sets 1001.
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only existence matters, so HasRows is read and the row contents are ignored;
                    ' StringaErrore is cleared so it carries no text from an earlier call past
                    ' this point.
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
            '

            If ErroreFunzione = False Then
                Try
                    'Creazione del comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' With CommandType.StoredProcedure the command text is the bare procedure name
                    ' and parameters bind by name, so every name added below must match one the
                    ' procedure declares.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Passaggio dei parametri
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is InputOutput and preset to 0 so the procedure can write its
                    ' status back; if the procedure never assigns it, the value read afterwards is
                    ' still 0 and ends in Case Else.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Organizzazione scopes the whole operation; codes -4 and -5 below report an
                    ' organization that is absent or read-only.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardware
                    '

                    'Esecuzione e controllo della query
                    Try
                        ' Any exception from execution becomes NumeroErrore 1001, so callers can
                        ' tell a driver-level failure from a status code the procedure returned;
                        ' the @Ritorno handling below is then skipped.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' The SmallInt output is widened with CInt. Positive means success; zero
                        ' and negatives mean failure. For example, a return of 1 gives
                        ' ErroreFunzione False with the deleted message, while -7 gives
                        ' ErroreFunzione True with the in-use message.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' This table is specific to type deletion: -7 means the type is still
                        ' assigned to hardware or has child producers, and -6 a system object. In
                        ' the create methods below, -7 is the system-object case and -6 a missing
                        ' parent.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_tipo_hardware_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_produttore_hardware_figlio
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Unlisted codes, including 0 and -2 here, get the generic text
                                ' followed by the procedure name and the raw code; a return of -9
                                ' ends in "[-9])". A positive unlisted code such as 3 still leaves
                                ' ErroreFunzione False even though the text is the generic one.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                    '
                End If
            End If
            ' Reached after every failure caught in the connected branch, because the Try blocks
            ' above record errors in the fields instead of rethrowing.
            Connessione.Close()
        Else
            ' Only here does a connection failure reach ErroreFunzione; StringaErrore already
            ' holds the Open exception message.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Creates or modifies a hardware producer under the given hardware type through a single
    ''' CreaOModifica procedure. The procedure decides which to do and reports 1 for created or 2
    ''' for modified, and both count as success.
    ''' </summary>
    Friend Sub NuovoProduttoreHardware(Server As String, DataBase As String, Organizzazione As System.Guid, TipoHardware As System.Guid, ProduttoreHardware As System.Guid, Descrizione As String)
        Dim ErroreDiConnessione As Boolean

        ' Same check, bind and execute sequence as EliminaTipoHardware, with two more inputs: the
        ' producer GUID and its description.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPProduttoreHardwareCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0


        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreDiConnessione = False Then

            'Controllo della presenza della stored procedure
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' If the procedure is missing, the method ends after this check with
                ' ErroreFunzione True, the not-available message and NumeroErrore 0.
                TabellaSQL = Comando.ExecuteReader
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
            '

            If ErroreFunzione = False Then
                Try
                    'Creazione del comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Passaggio dei parametri
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' The status parameter is added first as in every method here, but because
                    ' stored procedure parameters bind by name, their order in the collection does
                    ' not decide which value reaches which argument.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardware
                    '
                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Whether this producer key leads to an insert or an update is decided inside
                    ' the procedure and reported back as 1 or 2, not chosen in this code.
                    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware
                    '
                    NomeParametroSQL = "@DescrizioneProduttore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ' No size is set on this VarChar parameter, so SqlClient takes the length from
                    ' the Descrizione value passed.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione
                    '

                    'Esecuzione e controllo della query
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' Both 1 and 2 are positive, so a create and an update each leave
                        ' ErroreFunzione False; only StringaErrore tells them apart.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes here follow the create procedure: -1 and -2 share one
                        ' execution-error message, -7 is a system object and -6 a missing parent
                        ' object. A maintainer copying the delete table would get -6 and -7 wrong.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' A return of 0, the preset value of @Ritorno, lands here with
                                ' ErroreFunzione True and text ending in the procedure name and
                                ' "[0])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                    '
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Deletes one producer identified by organization, hardware type and producer GUIDs; the type
    ''' GUID is sent along with the producer key, so the procedure receives both levels.
    ''' </summary>
    Friend Sub EliminaProduttoreHardware(Server As String, DataBase As String, Organizzazione As System.Guid, TipoHardware As System.Guid, ProduttoreHardware As System.Guid)
        Dim ErroreDiConnessione As Boolean

        ' Resolves SPProduttoreHardwareElimina, so both the existence check and the Case Else text
        ' refer to that procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPProduttoreHardwareElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0


        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreDiConnessione = False Then

            'Controllo della presenza della stored procedure
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
            '

            If ErroreFunzione = False Then
                Try
                    'Creazione del comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Passaggio dei parametri
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardware
                    '
                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The three GUIDs are the only inputs; unlike the create methods there is no
                    ' description, so the parameter set must match the delete procedure exactly.
                    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware
                    '

                    'Esecuzione e controllo della query
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' As in the type deletion, only a positive return counts as success; 1 is
                        ' the sole success code listed for a delete.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Here -7 reports a producer still assigned to hardware or holding child
                        ' models; -6 and the organization and licence codes match the type
                        ' deletion.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_produttore_hardware_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_modello_hardware_figlio
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' The generic text again carries the procedure name, so a log line
                                ' shows which of the four procedures produced an unknown code.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                    '
                End If
            End If
            ' The connection is closed here whether the procedure succeeded or returned a failure
            ' code, since every outcome above is kept in the status fields.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Creates or modifies a hardware model under a type and producer, passing the deepest key set
    ''' used in these methods (organization, type, producer and model) plus the model description.
    ''' </summary>
    Friend Sub NuovoModelloHardware(Server As String, DataBase As String, Organizzazione As System.Guid, TipoHardware As System.Guid, ProduttoreHardware As System.Guid, ModelloHardware As System.Guid, Descrizione As String)
        Dim ErroreDiConnessione As Boolean

        ' Same flow as NuovoProduttoreHardware, resolved to SPModelloHardwareCreaOModifica.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPModelloHardwareCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0


        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDiConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreDiConnessione = False Then

            'Controllo della presenza della stored procedure
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' If the database lacks the model procedure, the call stops after this check with
            ' ErroreFunzione True and the not-available message, and NumeroErrore remains 0.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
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
            '

            If ErroreFunzione = False Then
                Try
                    'Creazione del comando
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Passaggio dei parametri
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardware
                    '
                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The producer GUID is the model's parent here; code -6 below reports that
                    ' parent as missing.
                    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware
                    '
                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ModelloHardware
                    '
                    NomeParametroSQL = "@DescrizioneModello"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione
                    '

                    'Esecuzione e controllo della query
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' A return of 2 means an existing model was modified; like 1 it leaves
                        ' ErroreFunzione False, while 0 or any negative value sets it True.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Same code table as the producer create: 1 created, 2 modified, -1 and -2
                        ' execution errors, -7 system object, -6 missing parent, -5 read-only
                        ' organization, -4 absent organization, -3 outside the licence.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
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
                    '
                End If
            End If
            ' After this close the only result of the call is the set of status fields, which the
            ' caller must read before the next method resets them.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

End Class

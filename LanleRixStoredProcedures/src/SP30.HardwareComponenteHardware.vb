' Runs three stored procedures through typed calls: one removes a hardware component from a
' hardware item, one adds a component by hand from a driver class and a description, and one
' removes a software component by its description. Every method follows the same path. It resolves
' the procedure name from Schema, opens a connection from StringaConnessione, confirms the
' procedure exists in sysobjects, binds the parameters, executes, and turns the integer in
' @Ritorno into a message. Nothing is returned; the outcome is left in ErroreFunzione,
' NumeroErrore and StringaErrore, which each call resets and the caller reads afterwards. The 300
' variants map codes to resource texts inline, while the 303 variants also read a text output and
' hand most codes to StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Deletes one hardware component, identified by GUID, from a hardware item of an organization,
    ''' and maps the procedure's code to a message itself. On exit ErroreFunzione is True for every
    ''' failure. NumeroErrore holds the procedure code, 1001 after an exception during execution, or
    ''' 0 when connecting, the existence check or command setup failed.
    ''' </summary>
    Friend Sub SPHardwareComponenteHardwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal ComponenteHardware As System.Guid)
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean

        Dim Comando As SqlCommand

        ' The name is looked up again on every call and kept in shared NomeComando. It feeds both
        ' the existence check and the text of the unspecified-error message, so both always refer
        ' to the same procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteHardwareElimina).NomeOggetto

        ' Only these two are reset here; StringaErrore needs no reset because every path below
        ' assigns it, including the connection failure.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A failed Open is recorded in the local ErroreConnessione, not in ErroreFunzione. The
        ' Else at the end converts it, so a connection failure reports ErroreFunzione True,
        ' NumeroErrore 0 and the exception text.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            ' Checks that the procedure exists before calling it. A database without it then
            ' yields the "not available for this version" message instead of a SQL exception about
            ' an unknown procedure.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' object_id needs the schema-qualified name, hence "[dbo].[" & name & "]". It travels
            ' as a parameter rather than being concatenated into the SQL text; AddWithValue types
            ' it from the .NET string.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                ' HasRows only tells whether a row matched; no column is read. The reader must be
                ' closed before the same connection runs the procedure, because a connection
                ' carries one open data reader at a time.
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

            If ErroreFunzione = False Then

                Try
                    ' The check command is dropped and the variable reused. StoredProcedure makes
                    ' SqlClient send NomeComando as a procedure name with named parameters, so the
                    ' order of the Adds below does not have to follow the procedure's declaration
                    ' order.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    'Creazione dei Parametri
                    '-----------------------------------------------------------------
                    'Parametro ORITORNO
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is bound as an OUTPUT parameter, not as a ReturnValue, so the
                    ' procedure must declare it OUTPUT. If the procedure never assigns it, the 0
                    ' sent in comes back, and 0 is treated below as a failure with the generic
                    ' message.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' Each GUID is bound as uniqueidentifier. Guid.Empty is sent like any other
                    ' value, so whether an identifier exists is decided only by the procedure.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro SIDHARDWARE
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    'Parametro SIDCOMPONENTEHARDWARE
                    NomeParametroSQL = "@SIDComponenteHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ComponenteHardware

                    ' Any exception from the call becomes NumeroErrore 1001 with the exception
                    ' text; that covers a SQL error raised inside the procedure, a timeout or a
                    ' dropped connection. The code mapping below is then skipped.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' Positive codes mean success, and zero or negative codes mean failure;
                        ' the Select only picks the text. For example, 1 leaves ErroreFunzione
                        ' False with the "object deleted" text, and -5 sets it True with the
                        ' read-only organization text.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            Case 1 '(0x0001) Eliminazione avvenuta correttamente
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1 '(0xFFFF) Errori riscontrati durante l'esecuzione del comando []
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7 '(0xFFF9) Impossibile eseguire il comando [] L'oggetto non esiste
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6 '(0xFFFA) Impossibile eseguire il comando [] L'oggetto hardware non esiste
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                            Case -5 '(0xFFFB) Impossibile eseguire il comando [] Organizzazione di sola lettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 '(0xFFFC) Impossibile eseguire il comando [] Organizzazione non presente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 '(0xFFFD) Impossibile eseguire il comando [] Operazione fuori dai termini della licenza del software
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Unlisted codes get the generic text with the procedure name and
                            ' number appended, for example "(name [-12])" for -12. That includes
                            ' 0, -2 and any positive code other than 1. An unlisted positive code
                            ' still leaves ErroreFunzione False.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached only when Open succeeded, so the close always applies to an open connection,
            ' whichever inner step failed.
            Connessione.Close()
        Else
            ' Connection failure: StringaErrore already holds the Open exception text and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Same deletion as SPHardwareComponenteHardwareElimina300, for procedures that also return
    ''' their own message text. Only code -1 or -2 keeps that text; every other code is described by
    ''' StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPHardwareComponenteHardwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal ComponenteHardware As System.Guid)
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean

        Dim Comando As SqlCommand

        ' Same catalogue entry as the 300 variant. The procedure behind it must match this
        ' signature, which has the extra @StringaErrore output.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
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


            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then

                    'Creazione dei Parametri
                    '-----------------------------------------------------------------
                    'Parametro ORITORNO
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro STRINGAERRORE
                    NomeParametroSQL = "@StringaErrore"
                    ' A variable-length output parameter needs an explicit Size, because SqlClient
                    ' rejects size 0 for output strings. With 4000 characters, a longer text
                    ' written by the procedure comes back truncated to that length.
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro SIDHARDWARE
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    'Parametro SIDCOMPONENTEHARDWARE
                    NomeParametroSQL = "@SIDComponenteHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ComponenteHardware

                    Try
                        ' As before, any exception sets 1001 and skips both output reads, so
                        ' StringaErrore then keeps the exception text.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' CInt needs @Ritorno to hold an integer; a procedure that leaves it NULL
                        ' would throw here, outside any Try.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            ' The text is read in its own Try because CStr throws on a NULL
                            ' (DBNull) output. The message then falls back to an empty string
                            ' instead of failing the whole call.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' -1 and -2 keep the procedure's own text, which explains that specific
                        ' failure. Every other code, success included, is replaced by the shared
                        ' lookup keyed by procedure name and number. For example, -2 returns what
                        ' the procedure wrote, while -5 returns the lookup's text for this
                        ' procedure and -5, whatever the procedure wrote.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If
                End If
            End If
            ' As in the other variants, the close is reached only after a successful Open.
            Connessione.Close()
        Else
            ' NumeroErrore stays 0 here, which tells a connection failure apart from the 1001 set
            ' after a failed execution.
            ErroreFunzione = True
        End If

    End Sub
    ''' <summary>
    ''' Adds a hardware component by hand to a hardware item, described by a driver class and a
    ''' free-text description, and maps the procedure code inline. The outcome fields follow the
    ''' same rules as the deletion methods, with 1 meaning the component was created.
    ''' </summary>
    Friend Sub SPHardwareComponenteHardwareAggiuntaManuale300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal DriverClass As String, ByVal Descrizione As String)
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean

        Dim Comando As SqlCommand

        ' Uses a different catalogue entry from the deletions, so the existence check and the
        ' generic error text name this procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteHardwareAggiuntaManuale).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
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

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then

                    'Creazione dei Parametri
                    '-----------------------------------------------------------------
                    'Parametro ORITORNO
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro SIDHARDWARE
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    'Parametro DRIVERCLASS
                    NomeParametroSQL = "@DriverClass"
                    ' Both strings are bound as varchar with no fixed size, so the size is taken
                    ' from each value. A Nothing string leaves the parameter without a value,
                    ' which SqlClient omits from the call instead of sending NULL.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DriverClass

                    'Parametro DESCRIZIONE
                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' The success rule matches the deletions, but the codes do not mean the
                        ' same. Here -7 reports hardware not present in the organization and -6 an
                        ' invalid driver class, while the deletions use -7 for a missing object
                        ' and -6 for missing hardware. That is why each method keeps its own
                        ' Select.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            Case 1 '(0x0001) Creazione avvenuta correttamente
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1 '(0xFFFF) Errori riscontrati durante l'esecuzione del comando []
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -9 '(0xFFF7) Impossibile eseguire il comando [] Errori durante la registrazione di una nuova driver class
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_registrazione_di_una_nuova_driver_class
                            Case -8 '(0xFFF8) Impossibile eseguire il comando [] Oggetto hardware presente ma non abilitato all'aggiornamento automatico
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                            Case -7 '(0xFFF9) Impossibile eseguire il comando [] Oggetto hardware non presente nell'organizzazione
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -6 '(0xFFFA) La DriverClass specificata non è valida
                                StringaErrore = My.Resources.La_DriverClass_specificata_non_è_valida
                            Case -5 '(0xFFFB) Impossibile eseguire il comando [] Organizzazione di sola lettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 '(0xFFFC) Impossibile eseguire il comando [] Organizzazione non presente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 '(0xFFFD) Impossibile eseguire il comando [] Operazione fuori dai termini della licenza del software
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' An unlisted code, 0 included, gets the generic text with name and
                            ' number, for example "(name [-2])" for -2.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection opened at the start of this method.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Manual addition for procedures that also return a message text, with the same inputs as
    ''' SPHardwareComponenteHardwareAggiuntaManuale300. Most codes are described by
    ''' StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPHardwareComponenteHardwareAggiuntaManuale303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal DriverClass As String, ByVal Descrizione As String)
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean

        Dim Comando As SqlCommand

        ' Same catalogue entry as the 300 add variant, so both variants target one procedure name
        ' and differ only in the parameters they send.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteHardwareAggiuntaManuale).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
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


            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then

                    'Creazione dei Parametri
                    '-----------------------------------------------------------------
                    'Parametro ORITORNO
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro STRINGAERRORE
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Same 4000-character output as the 303 delete variant, and the same
                    ' truncation of longer texts applies.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro SIDHARDWARE
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    'Parametro DRIVERCLASS
                    NomeParametroSQL = "@DriverClass"
                    ' The driver class is bound without a size; it is inferred from the value, as
                    ' in the 300 add variant.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DriverClass

                    'Parametro DESCRIZIONE
                    NomeParametroSQL = "@DescrizioneComponenteHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The description is bound to @DescrizioneComponenteHardware, not to a
                    ' parameter named after the local variable; the procedure has to use that
                    ' name.
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        Try
                            ' Falls back to an empty text when the procedure leaves the output
                            ' NULL, so the code check below still runs.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' With lookup by procedure name, the per-procedure code meanings of the
                        ' 300 variant need no inline table here. The same -1/-2 exception keeps
                        ' the procedure's own text.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If
                End If
            End If
            ' Closed only on the path where the connection opened.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub
    ''' <summary>
    ''' Removes a software component from a hardware item. The component is identified by its
    ''' description text rather than by a GUID. The codes are mapped inline like the hardware
    ''' deletion, and the outcome fields follow the same rules.
    ''' </summary>
    Friend Sub SPHardwareComponenteSoftwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Hardware As System.Guid, ByVal DescrizioneComponenteSoftware As String)
        Dim Connessione As SqlConnection
        Dim ErroreConnessione As Boolean

        Dim Comando As SqlCommand

        ' Reads the catalogue entry for the software-component deletion, separate from the
        ' hardware-component one.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareComponenteSoftwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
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

            If ErroreFunzione = False Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    'Creazione dei Parametri
                    '-----------------------------------------------------------------
                    'Parametro ORITORNO
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Parametro SIDORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    'Parametro SIDHARDWARE
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Hardware

                    'Parametro DESCRIZIONECOMPONENTESOFTWARE
                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    ' The description is the only key for the software component. Which rows it
                    ' matches is decided entirely by the procedure's comparison on this varchar
                    ' value.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneComponenteSoftware

                    Try
                        ' As in the other methods, an exception here yields 1001 and leaves the
                        ' mapping unused.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Uses the same code table as the hardware-component deletion. For
                        ' example, -7 gives the "object does not exist" text when no software
                        ' component has this description, and -6 the text for missing hardware.
                        Select Case NumeroErrore
                            Case 1 '(0x0001) Eliminazione avvenuta correttamente
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1 '(0xFFFF) Errori riscontrati durante l'esecuzione del comando []
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7 '(0xFFF9) Impossibile eseguire il comando [] L'oggetto non esiste
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6 '(0xFFFA) Impossibile eseguire il comando [] L'oggetto hardware non esiste
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                            Case -5 '(0xFFFB) Impossibile eseguire il comando [] Organizzazione di sola lettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 '(0xFFFC) Impossibile eseguire il comando [] Organizzazione non presente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 '(0xFFFD) Impossibile eseguire il comando [] Operazione fuori dai termini della licenza del software
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached only after a successful Open; failures inside still arrive here before the
            ' method returns.
            Connessione.Close()
        Else
            ' Connection failure: the Open exception text is already in StringaErrore and
            ' NumeroErrore remains 0.
            ErroreFunzione = True
        End If

    End Sub
End Class

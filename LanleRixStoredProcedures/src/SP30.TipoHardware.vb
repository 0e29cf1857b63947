' Creates, modifies or deletes a hardware type by calling a stored procedure whose name comes from
' the schema catalogue, and reports the outcome through class-level fields instead of return
' values. Each method follows the same path: open a connection, check in sysobjects that the
' procedure exists under dbo, bind two output parameters and the inputs, execute, then turn the
' integer in @Ritorno into ErroreFunzione, NumeroErrore and StringaErrore. The 300 methods pick
' the message from a local table of resource strings. The 303 methods pass the code to
' FunzioniComuni30.StringaDescrizioneErrore30. Callers read those shared fields after the call, so
' the next call on the same instance overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " Dichiarazioni "

#End Region

#Region " ************************************************** TipoHardware ********************************************************* "

    ''' <summary>
    ''' Creates or modifies hardware type TipoHardware of organisation Organizzazione with the given
    ''' icon bytes and description. The return code says which of the two happened: 1 means created
    ''' and 2 means modified.
    ''' </summary>
    Friend Sub SPTipoHardwareCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid,
                                              ByVal Icona() As Byte, ByVal Descrizione As String)

        ' NomeComando is a shared field. It is the procedure name executed below and also the name
        ' quoted in the fallback error message, so it must be set before anything else.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoHardwareCreaOModifica).NomeOggetto

        ' Results are reset first so that a success or code from an earlier call cannot leak into
        ' this one. If the connection then fails, NumeroErrore stays 0.
        ErroreFunzione = False
        NumeroErrore = 0

        ' StringaConnessione builds the connection string from server and database. Each call
        ' creates its own connection, and no method here shares one with another.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDato As Boolean
        Dim ComandoSQL As SqlCommand

        ' A failed Open is recorded in ErroreDato, not ErroreFunzione. The final Else turns it
        ' into ErroreFunzione = True, and StringaErrore keeps the exception text.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreDato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreDato Then

            ' object_id returns NULL for an unknown name, so the query yields no rows when the
            ' procedure is missing from this database. The HasRows test below relies on this.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' Wrapping the name as [dbo].[name] ties the lookup to the dbo schema and keeps a name
            ' with special characters as a single identifier.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Example: if the database has no such procedure, no row comes back. The call
                    ' stops here with the "not available for this version" message and executes
                    ' nothing.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a connection without multiple active result sets allows
                    ' only one open reader.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' A new command replaces the existence query. CommandType.StoredProcedure
                    ' makes NomeComando run as a procedure name, with parameters bound by name.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'CREAZIONE DEI PARAMETRI
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno carries the procedure's outcome code. Because it is an output
                    ' parameter, success or failure is read from it after execution, not from the
                    ' rows affected.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size or execution
                    ' fails. 4000 is the largest nvarchar length short of max.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoHardware

                    NomeParametroSQL = "@DescrizioneTipoHardware"
                    ' The description is bound as VarChar, so it travels as non-Unicode text,
                    ' unlike the NVarChar message coming back.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    NomeParametroSQL = "@TipoIcona"
                    ' The icon bytes are bound as the legacy Image type, which holds arbitrary
                    ' binary data.
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Icona

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised by the call itself and is kept apart from
                        ' the codes the procedure returns. StringaErrore gets the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Only positive codes count as success. Zero and every negative value set
                        ' ErroreFunzione to True.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            ' CStr fails on a NULL output value (DBNull), so the catch turns a
                            ' missing message into an empty string.
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            ' For -2 and -1 no resource is applied, so StringaErrore keeps the
                            ' text the procedure wrote into @StringaErrore.
                            Case -2, -1
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            ' In this procedure -7 means the hardware type was not found. The
                            ' delete procedure uses -8 for that case and gives -7 a different
                            ' meaning.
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
                                ' Any other code, 0 included, gets a generic message with the
                                ' procedure name and the code. For example, a return of 0 ends as
                                ' ErroreFunzione True with "(name [0])" appended to the
                                ' unspecified-error text.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Close is reached on every path after a successful Open, whether the later steps
            ' succeeded or not.
            ConnessioneSQL.Close()

        Else

            ' Reached only when the connection could not be opened.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Uses the same parameters, existence check and execution as SPTipoHardwareCreaOModifica300.
    ''' Only the last step differs: the message comes from the shared error table instead of the
    ''' local Select Case.
    ''' </summary>
    Friend Sub SPTipoHardwareCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid,
                                              ByVal Icona() As Byte, ByVal Descrizione As String)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoHardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDato As Boolean
        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreDato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreDato Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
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

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'CREAZIONE DEI PARAMETRI
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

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

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoHardware

                    NomeParametroSQL = "@DescrizioneTipoHardware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    NomeParametroSQL = "@TipoIcona"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Icona

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' The same success rule as the 300 variant: a positive code clears
                        ' ErroreFunzione, and zero or any negative code sets it.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own text, as in the 300 variant.
                        ' Every other code, success included, gets the common description instead.
                        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                            ' CType to CodiciErrore30 does not check that the number is a defined
                            ' member of the enumeration, so an unknown code still reaches
                            ' StringaDescrizioneErrore30 as its raw value.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ConnessioneSQL.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Deletes hardware type TipoHardware of organisation Organizzazione. Only the two identifiers
    ''' are sent, with no description or icon, and a return of 1 means the row was deleted.
    ''' </summary>
    Friend Sub SPTipoHardwareElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDato As Boolean
        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreDato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreDato Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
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

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'CREAZIONE DEI PARAMETRI
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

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

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoHardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' As in create/modify, 1001 stands only for an exception from
                        ' ExecuteNonQuery, never for a code returned by the procedure.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            ' Only -1 keeps the procedure's own text here. Unlike the
                            ' create/modify mapping, -2 falls through to the generic message.
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            ' For deletion, -8 means the object does not exist, one step below the
                            ' -7 that create/modify uses for the same case.
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            ' -7 refuses the delete while the type is still assigned to a hardware
                            ' object or still has a child hardware manufacturer.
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
                            ' Example: a return of 0 or of -2 ends with ErroreFunzione True and
                            ' the unspecified-error text followed by the procedure name and code
                            ' in brackets.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ConnessioneSQL.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' Delete counterpart of SPTipoHardwareElimina300, with the same checks and parameters. For
    ''' every code except -1 and -2, the message comes from StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPTipoHardwareElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPTipoHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreDato As Boolean
        Dim ComandoSQL As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreDato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreDato Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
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

                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'CREAZIONE DEI PARAMETRI
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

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

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoHardware

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Unlike SPTipoHardwareElimina300, -2 also keeps the procedure's text
                        ' here. And does not short-circuit, so both comparisons are always
                        ' evaluated, which has no side effect here.
                        If Not (NumeroErrore = -1) And Not (NumeroErrore = -2) Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' The connection is closed here for every outcome that follows a successful Open.
            ConnessioneSQL.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

#End Region


End Class

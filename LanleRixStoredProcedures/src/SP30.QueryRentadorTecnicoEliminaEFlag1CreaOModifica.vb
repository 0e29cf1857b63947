' Defines five Friend subs that each run one SQL Server stored procedure and report the result
' through class members, not a return value. Each sub takes the same steps in order. It resolves
' the procedure name from Schema by object code, resets ErroreFunzione and NumeroErrore, and opens
' a connection from Server and DataBase. It then confirms in sysobjects that the procedure exists,
' binds the parameters, executes, and turns the @Ritorno code into ErroreFunzione and
' StringaErrore. NomeComando, StringaSQL, TabellaSQL, ParametroSQL and the error members are
' shared by every sub, so each call overwrites what the previous one left, and callers read the
' outcome right after the call. The 300 variants choose the message themselves in a Select Case,
' while the 303 variants also read an @StringaErrore output and otherwise describe the code
' through StringaDescrizioneErrore30.
Imports LanleRix.Utility
Imports System.Data.OleDb
Imports System.Math
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports Microsoft.Win32.Registry

Partial Public Class SP30

#Region "SPQueryRentadorTecnicoElimina303"
    Friend Sub SPQueryRentadorTecnicoElimina303(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal Tecnico As System.Guid)

        ' The procedure name comes from the schema lookup by object code, not from a literal. The
        ' 300 and 303 variants use the same code, so they call the same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoElimina).NomeOggetto

        ' Both members still hold the previous call's outcome, so they are reset first.
        ' StringaErrore is not cleared here, but every path below assigns it before the Sub ends.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection is opened here. The failure path below exits right after this, so the
        ' Close at the end of the Sub is reached only once the open has succeeded.
        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        ' On a failed open NumeroErrore is still 0, and StringaErrore holds the exception text.
        If ErroreFunzione Then Exit Sub

        ' Checks that the procedure exists before calling it, so an older database gets a
        ' localized "not available for this version" message instead of a SQL error.
        StringaSQL = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, and id = NULL matches no row, so a missing
        ' procedure gives an empty result rather than an error.
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' object_id takes a schema-qualified, bracketed name. The name is passed as a parameter
        ' value, not spliced into the query text.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            ' If ExecuteReader throws, NumeroErrore stays 0 and the procedure is not called, but
            ' the connection still reaches the Close at the end.
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
            ' No row means no object with that id: ErroreFunzione becomes True and the procedure
            ' is not called.
            With TabellaSQL
                ' Only the presence of a row matters; none of the sysobjects columns are read.
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the next command,
                ' because SqlClient allows one open reader per connection unless MARS is on.
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            ' If building the command fails, the parameter block below is skipped and NumeroErrore
            ' stays 0.
            Try
                ' A new command replaces the existence check, so its @NomeOggetto parameter is not
                ' carried over.
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)

                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' Parameters of a StoredProcedure command are bound by name, so their order here
                ' need not match the procedure's declaration.
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ' Parameters.Add returns the new parameter, and ParametroSQL holds it so that the
                ' next lines can set its Value and Direction.
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The value 0 is only an initial value. The procedure's output replaces it after
                ' execution.
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Output string parameters need an explicit Size. 4000 is the largest non-MAX
                ' nvarchar length, and longer procedure text would be cut.
                ParametroSQL.Size = 4000
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                ' The Guid is assigned through the collection indexer by name, which reaches the
                ' same parameter object that ParametroSQL refers to.
                NomeParametroSQL = "@SIDTecnico"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Tecnico

                Try
                    ' The output parameters are filled only once the procedure completes. The
                    ' rows-affected count that ExecuteNonQuery returns is ignored.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 marks a failure raised by the client while executing. Codes from the
                    ' procedure come through @Ritorno instead.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    ' Codes above 0 mean success; 0 or below means failure.
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Try
                        ' CStr throws on a NULL (DBNull) output, so a procedure that leaves
                        ' @StringaErrore unset yields an empty string.
                        StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' -1 and -2 keep the text the procedure wrote. Every other code, success codes
                    ' included, is replaced by the localized description for that enum value.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        ' CType to an enum does not check that the value is a defined member, so
                        ' any code is passed on. With -3, for example, ErroreFunzione stays True
                        ' and StringaErrore gets whatever StringaDescrizioneErrore30 returns for
                        ' -3.
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
        End If

        ' Close returns the connection to the SqlClient pool when pooling is enabled in the
        ' connection string. The reader was already closed above.
        ConnessioneSQL.Close()
    End Sub
#End Region

#Region "SPQueryRentadorTecnicoComponenteElimina300"
    Friend Sub SPQueryRentadorTecnicoComponenteElimina300(ByVal Server As String, _
                                                          ByVal DataBase As String, _
                                                          ByVal Tecnico As System.Guid, _
                                                          ByVal Organizzazione As System.Guid, _
                                                          ByVal GruppoSupporto As System.Guid, _
                                                          ByVal Operatore As System.Guid)

        ' The 303 variant resolves the same object code, so both call the same procedure name;
        ' only the parameters sent differ.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoComponenteElimina).NomeOggetto

        ' A previous call may have left ErroreFunzione True, and each later step runs only while
        ' it is False, so the reset must come before any step.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        ' On this path the connection object is simply dropped, since the failed Open left nothing
        ' open to close.
        If ErroreFunzione Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' For a resolved name N the value sent is [dbo].[N], so only an object in the dbo schema
        ' is found.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows = True Then
                    ' Clearing the text on success means that, if a later step fails, its message
                    ' is the only one StringaErrore holds.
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
                ' The command text is only the procedure name. With CommandType.StoredProcedure,
                ' SqlClient sends it as a procedure call carrying the parameters bound below.
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)

                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ' This variant declares no @StringaErrore output, so its message comes solely from
                ' the Select Case further down.
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDTecnico"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Guid is a value type, so none of the four inputs can be Nothing; each is sent as
                ' a uniqueidentifier value.
                ComandoSQL.Parameters(NomeParametroSQL).Value = Tecnico

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

                NomeParametroSQL = "@SIDOperatore"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Operatore

                Try
                    ' An error raised inside the procedure with enough severity surfaces here as a
                    ' SqlException, so it gets NumeroErrore 1001 rather than a return code.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    ' Codes above 0 mean success; 0 or below means failure.
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Only 1 is treated as a successful deletion. Any other positive code still
                    ' leaves ErroreFunzione False but gets the unspecified-error text.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        ' -2 is not listed, so it falls to Case Else, whereas the Flag1 300
                        ' variant gives -2 the same message as -1.
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        ' Each Case tests one constant, so at most one branch matches and their
                        ' order makes no difference.
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' For example, a return code of 2 yields the unspecified-error text
                            ' followed by " (" + procedure name + " [2])".
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' By this point every path after a successful open has set StringaErrore, whatever the
        ' return code.
        ConnessioneSQL.Close()
    End Sub
#End Region

#Region "SPQueryRentadorTecnicoComponenteElimina303"
    Friend Sub SPQueryRentadorTecnicoComponenteElimina303(ByVal Server As String, _
                                                          ByVal DataBase As String, _
                                                          ByVal Tecnico As System.Guid, _
                                                          ByVal Organizzazione As System.Guid, _
                                                          ByVal GruppoSupporto As System.Guid, _
                                                          ByVal Operatore As System.Guid)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoComponenteElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    ' A missing procedure is reported with NumeroErrore still 0, because execution
                    ' was never reached.
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            Try
                ' Assigning a new SqlCommand drops the reference to the existence-check command
                ' without disposing it.
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)

                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@StringaErrore"
                TipoParametroSQL = SqlDbType.NVarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Size = 4000
                ' The empty Value makes the parameter go out as an empty string rather than NULL,
                ' and the procedure's output replaces it after execution.
                ParametroSQL.Value = ""
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDTecnico"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Names must match the procedure's declared parameters. An unknown name makes the
                ' server reject the call, which lands in the 1001 path.
                ComandoSQL.Parameters(NomeParametroSQL).Value = Tecnico

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDGruppoSupporto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

                NomeParametroSQL = "@SIDOperatore"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Operatore

                Try
                    ' Output values are read only when this call returns normally; after an
                    ' exception @Ritorno and @StringaErrore are not consulted.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    ' Codes above 0 mean success; 0 or below means failure.
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Try
                        ' A NULL output falls back to an empty string.
                        StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Codes -1 and -2 keep the procedure's own text.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        ' A return of 1, for instance, leaves ErroreFunzione False and replaces
                        ' any text the procedure wrote with the description for CodiciErrore30
                        ' value 1.
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
        End If

        ConnessioneSQL.Close()
    End Sub
#End Region

#Region "SPQueryRentadorFlag1CreaOModifica300"

    Friend Sub SPQueryRentadorFlag1CreaOModifica300(ByVal Server As String, _
                                                    ByVal DataBase As String, _
                                                    ByVal Flag As System.Guid, _
                                                    ByVal Descrizione As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1CreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string comes from StringaConnessione with the given Server and DataBase,
        ' exactly as in the other subs.
        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If ErroreFunzione Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ' The existence check binds the same @NomeOggetto parameter as the other subs, so only the
        ' resolved name changes between them.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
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

        If Not ErroreFunzione Then

            Try
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)

                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                TipoParametroSQL = SqlDbType.Int
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ParametroSQL.Value = 0
                ParametroSQL.Direction = ParameterDirection.Output

                NomeParametroSQL = "@SIDQGFlag1"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Each parameter is added and then assigned through the indexer, so the name
                ' string must be identical in both places.
                ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                NomeParametroSQL = "@DescrizioneQGFlag1"
                ' VarChar is sent without a Size, so the length is taken from the value.
                ' Characters outside the column's code page may not survive.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' If Descrizione is Nothing, SqlClient treats the parameter as not supplied rather
                ' than as NULL, so the procedure's default applies or the call fails into the 1001
                ' path. An empty string is sent as an empty varchar.
                ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    ' No output text is read in this variant; everything StringaErrore gets below
                    ' comes from resources or from NomeComando and the code.
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Positive codes leave StringaErrore empty, with ErroreFunzione False.
                    ' Test ErroreFunzione to tell success from failure.
                    Select Case NumeroErrore
                        Case Is > 0
                            StringaErrore = ""
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' -2 gets the same message as -1. This variant draws no distinction
                        ' between them.
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -4
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -3
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' For example, a return of 0 sets ErroreFunzione True and produces the
                            ' unspecified-error text ending in " [0])", because 0 matches none of
                            ' the listed cases.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' Reached after the Select Case on every path that got past the open, including a failed
        ' existence check or command setup.
        ConnessioneSQL.Close()

    End Sub

#End Region

#Region "SPQueryRentadorFlag1CreaOModifica303"

    Friend Sub SPQueryRentadorFlag1CreaOModifica303(ByVal Server As String, _
                                                    ByVal DataBase As String, _
                                                    ByVal Flag As System.Guid, _
                                                    ByVal Descrizione As String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorFlag1CreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        ' Leaving here skips the Close at the end, which is only valid because Open did not
        ' succeed.
        If ErroreFunzione Then Exit Sub

        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        Dim ComandoSQL As New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

        Try
            TabellaSQL = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
            With TabellaSQL
                If .HasRows = True Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed on both branches, so the procedure call below can run on
                ' the same connection.
                .Close()
            End With
        End If

        If Not ErroreFunzione Then

            Try
                ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)

                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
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

                NomeParametroSQL = "@SIDQGFlag1"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ComandoSQL.Parameters(NomeParametroSQL).Value = Flag

                NomeParametroSQL = "@DescrizioneQGFlag1"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Descrizione goes out as VarChar with its length taken from the value, as in the
                ' 300 variant; an empty string is sent as empty, not NULL.
                ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                Try
                    ' A failure here keeps the exception text in StringaErrore, and the
                    ' @StringaErrore output is then never read.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    ' Codes above 0 mean success; 0 or below means failure.
                    NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                    Try
                        ' A NULL output falls back to an empty string.
                        StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore = ""
                    End Try

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Codes -1 and -2 keep the procedure's own text. Every other code is mapped
                    ' through the CodiciErrore30 enum.
                    If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                        ' Success codes also get a description here, whereas the 300 variant
                        ' leaves StringaErrore empty on success, so callers that test
                        ' StringaErrore for text get different results from the two variants.
                        StringaErrore = StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                    End If
                End If
            End If
        End If

        ' The open connection is released here after every outcome that the code above catches.
        ConnessioneSQL.Close()

    End Sub

#End Region

End Class

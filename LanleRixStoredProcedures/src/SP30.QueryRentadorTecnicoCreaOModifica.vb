' Runs SQL Server stored procedures that create or modify a technician, link a technician to an
' organisation, support group and operator, or delete a technician. The first two come in a 300
' and a 303 form, and the delete call has only a 300 form. Every method follows the same steps:
' resolve the procedure name from the schema table, open a connection, confirm the name in
' sysobjects, run the procedure with an integer @Ritorno output, and turn that code into a
' message. Results come back only through the shared fields ErroreFunzione, NumeroErrore and
' StringaErrore, which each call overwrites, so a caller must read them before the next call. The
' working fields StringaSQL, TabellaSQL, NomeParametroSQL, TipoParametroSQL and ParametroSQL are
' also class-level and reused by every method.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class SP30

    ''' <summary>
    ''' Runs the procedure registered under SPQueryRentadorTecnicoCreaOModifica with the technician
    ''' GUID and a description, and reports only through the shared fields. Traced outcomes: a
    ''' failed open gives ErroreFunzione True, NumeroErrore 0 and the exception text. A missing
    ''' procedure gives True, 0 and the version message. An exception from the call gives True, 1001
    ''' and the exception text. A returned 1 gives False, 1 and the unspecified-error text with "
    ''' (name [1])" appended.
    ''' </summary>
    Friend Sub SPQueryRentadorTecnicoCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Tecnico As Guid, ByVal Descrizione As String)

        ' Local and False at each entry, so it becomes True only when Open throws. The later steps
        ' track failure in the shared ErroreFunzione instead.
        Dim ErroreTrovato As Boolean
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection

        ' The name comes from the schema table, so the existence check and the call always use the
        ' same name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoCreaOModifica).NomeOggetto

        ' Reset at entry so nothing from an earlier call survives. StringaErrore is not cleared
        ' here, but each path below assigns it before the method returns.
        ErroreFunzione = False
        NumeroErrore = 0

        ' Creating the connection does not contact the server. Network and login failures appear
        ' at Open and land in the catch below.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()

        Catch ex As Exception
            ' ErroreTrovato records only the open failure. The final Else copies it into
            ' ErroreFunzione, with NumeroErrore still 0 and the exception text in StringaErrore.
            ErroreTrovato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreTrovato Then

            ' Look up the procedure in sysobjects before calling it. The name is sent as a
            ' parameter and wrapped in [dbo].[...] on the server, so only objects in the dbo
            ' schema are found.
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name it cannot resolve, and id = NULL matches no row,
            ' so an unknown name leaves the reader empty rather than raising an error.
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

            ' The existence check and the procedure call share this one connection, which is
            ' opened once and closed at the end of the method.
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' AddWithValue infers the SQL type from the String value, so the name travels as
            ' Unicode text.
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                ' TabellaSQL is a class-level reader, reassigned on every call. Only HasRows is
                ' read from it, never the row contents.
                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' No row means this database has no such procedure. The method stops with the
                    ' version message and NumeroErrore left at 0.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Close the reader before the procedure runs on this connection. Without
                    ' multiple active result sets, a connection allows only one open reader, so
                    ' ExecuteNonQuery would throw while this one is still open.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' A new command replaces the existence-check command on the same connection.
                    ' With CommandType.StoredProcedure, SqlClient passes parameters by name, so
                    ' each name added below must match one the procedure declares, while the order
                    ' of the Add calls does not matter.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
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
                    ' @Ritorno is an OUTPUT parameter, not the procedure's RETURN value, so the
                    ' procedure must declare it under this name. It starts at 0, which counts as
                    ' failure, so a procedure that never assigns it reports an error.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDTecnico"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' ParametroSQL and Parameters(NomeParametroSQL) refer to the parameter just
                    ' added, so setting Value through either has the same effect. A Guid is a
                    ' value type, so Tecnico can never be Nothing here.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Tecnico

                    NomeParametroSQL = "@DescrizioneTecnico"
                    ' No Size is set, so SqlClient sizes this parameter from the string passed in.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A Nothing description is not sent as SQL NULL, which would need
                    ' DBNull.Value. The parameter then counts as not supplied, and a procedure
                    ' without a default for it fails, which the catch below records as 1001.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ' Output parameters are filled only after the call returns, which is why
                        ' @Ritorno is read afterwards and only when no exception was caught.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception from the call itself, kept apart from the codes
                        ' the procedure returns. In that case @Ritorno is never read.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' The output value comes back as an Object and CInt converts it. Both the
                        ' success test and the Select below match on this integer.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        ' Only a positive code is success. Zero and every negative code set the
                        ' failure flag.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The message is filled even on success, because a positive code falls to
                        ' Case Else. Callers must test ErroreFunzione, not whether StringaErrore
                        ' is empty. Example: code -7 gives the unspecified-error text followed by
                        ' " (", the procedure name, " [-7])".
                        Select Case NumeroErrore
                            Case -1 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Reached after a missing procedure, a failed command or a failed call alike, so the
            ' connection opened above is closed in each of those cases.
            ConnessioneSQL.Close()

        Else
            ' Reached only when the open failed, so no reader or command was created.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPQueryRentadorTecnicoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Tecnico As Guid, ByVal Descrizione As String)

        Dim ErroreTrovato As Boolean
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection

        ' Both forms resolve the same schema entry, so they call the same procedure name. The
        ' sysobjects check looks only at the name, so a procedure that does not declare
        ' @StringaErrore passes the check and then fails at ExecuteNonQuery, giving NumeroErrore
        ' 1001.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreTrovato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreTrovato Then

            ' Same existence query as the 300 form, with the name again passed as a parameter and
            ' matched only in the dbo schema.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            ' As in the 300 form, a missing procedure ends the method here with the version
            ' message and NumeroErrore left at 0.
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before ExecuteNonQuery runs on this connection,
                    ' for the same reason as in the 300 form.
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

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' throws when the command runs. 4000 is the largest nvarchar length short of
                    ' max.
                    ParametroSQL.Size = 4000
                    ' An empty string goes in and comes back unchanged if the procedure never
                    ' assigns the message.
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDTecnico"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Tecnico

                    NomeParametroSQL = "@DescrizioneTecnico"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ' A successful call fills both @Ritorno and @StringaErrore. An exception
                        ' leaves both unread and records 1001 with the exception text instead.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Read before the message, so the code is already in NumeroErrore even if
                        ' reading the message falls into its catch.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Try
                            ' CStr throws on DBNull when the procedure leaves the message NULL,
                            ' and the catch turns that into an empty string.
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' As in the 300 form, only a positive code is success, and 0 and every
                        ' negative code set ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Only for -1 and -2 is the procedure's own text kept. Every other code,
                        ' success included, is replaced by the shared description for that code.
                        ' The cast to CodiciErrore30 accepts any integer, whether or not the enum
                        ' lists it.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' Closes the connection on every outcome after a successful open, as in the 300 form.
            ConnessioneSQL.Close()

        Else
            ' NumeroErrore stays 0 on a failed open, as it does for a missing procedure. A failed
            ' call gives 1001 and a completed call gives the procedure's own code.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Links a technician to an organisation, support group and operator. Besides the shared codes,
    ''' -6 means the item to include is already in the list and -5 that it does not exist.
    ''' </summary>
    Friend Sub SPQueryRentadorTecnicoComponenteCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Tecnico As Guid, ByVal Organizzazione As Guid, ByVal GruppoSupporto As Guid, ByVal Operatore As Guid)

        Dim ErroreTrovato As Boolean
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection

        ' A different schema entry from the create-or-modify methods, so this runs its own
        ' procedure. The connection, existence check and @Ritorno handling are the same.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoComponenteCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreTrovato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreTrovato Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()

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

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' All four identifiers are Guid values and can never be Nothing. Each goes
                    ' under its own @SID name, which the procedure must declare.
                    NomeParametroSQL = "@SIDTecnico"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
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
                        ' Five parameters go with this call: @Ritorno and the four identifiers.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Example traces: -6 gives ErroreFunzione True and the already-in-the-list
                        ' message. -5 gives True and the item-to-include-missing message. 2 gives
                        ' False and the unspecified text with " (name [2])".
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            Case -1 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' -6 and -5 are checked only by the link call. The other procedures in
                            ' this class treat -5 differently or not at all.
                            Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
                            Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
                            Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Closes the connection whether the link succeeded or not.
            ConnessioneSQL.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPQueryRentadorTecnicoComponenteCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Tecnico As Guid, ByVal Organizzazione As Guid, ByVal GruppoSupporto As Guid, ByVal Operatore As Guid)

        Dim ErroreTrovato As Boolean
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection

        ' Resolves the same schema entry as the 300 link form, so both forms call one procedure
        ' name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoComponenteCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreTrovato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreTrovato Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            ' A missing procedure stops the method here with the version message and NumeroErrore
            ' 0.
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

                    NomeParametroSQL = "@SIDTecnico"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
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
                        ' An exception here sets 1001, and neither output is read afterwards.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Try
                            ' Same guard as the other 303 method: a NULL message makes CStr throw,
                            ' and the catch leaves StringaErrore empty. This matters only for -1
                            ' and -2, since every other code overwrites the text.
                            StringaErrore = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Only a positive code counts as success, the same rule as the 300 link
                        ' form.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Same rule as the other 303 call: the procedure's text survives only for
                        ' -1 and -2.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' Closes the connection after every outcome that followed a successful open.
            ConnessioneSQL.Close()

        Else
            ' Only a failed open reaches here, and NumeroErrore is still 0 from the reset at
            ' entry.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes a technician. Code 1 is the only success with its own message, and -5 is reported as
    ''' the object not being empty. -2 has no case here, so it gets the unspecified text with the
    ''' code appended.
    ''' </summary>
    Friend Sub SPQueryRentadorTecnicoElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Tecnico As Guid)

        Dim ErroreTrovato As Boolean
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection

        ' Resolves the delete procedure's own schema entry. The steps up to the call match the
        ' other methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPQueryRentadorTecnicoElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreTrovato = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreTrovato Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeComando", NomeComando)

            Try
                TabellaSQL = ComandoSQL.ExecuteReader()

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

                    ' The delete call sends only @Ritorno and the technician identifier.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDTecnico"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Tecnico

                    Try
                        ' An exception from the delete call gives 1001 and the exception text, so
                        ' no procedure code is read.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Example traces: 1 gives ErroreFunzione False and the deletion message.
                        ' -5 gives True and the not-empty message. -6 gives True and the
                        ' unspecified text with " (name [-6])", since only the link methods know
                        ' -6.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Select Case NumeroErrore
                            ' Any positive code other than 1 still succeeds, but its message is
                            ' the unspecified-error text.
                            Case 1 : StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1 : StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                            Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else : StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Closes the connection after every outcome that followed a successful open.
            ConnessioneSQL.Close()

        Else
            ' A failed open leaves NumeroErrore at 0, so callers can tell it from a failed call
            ' (1001) or a procedure code by the number alone.
            ErroreFunzione = True
        End If

    End Sub

End Class

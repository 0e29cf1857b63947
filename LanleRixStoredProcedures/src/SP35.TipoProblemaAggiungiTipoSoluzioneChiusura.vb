' Runs three database stored procedures, each taking an execution-rights switch, an organization
' identifier, one to three problem-type identifiers and three solution-type identifiers. Every
' method follows the same path: it resolves the procedure name from Schema_internal, opens a
' connection and checks through Sysobjects that the procedure exists in the dbo schema. It then
' binds the parameters, executes, and turns the @Ritorno output into a success flag and a message.
' Nothing is returned: outcomes are left in the ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal fields, which each call resets and overwrites, so a caller must read them
' before the next call.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Partial Public Class SP35

#Region "Variabili interne ed esterne"

    'Dichiarazione parametri SQL
    'Variabili per tabella SQL 

#End Region

    Friend Sub SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)
        ' The procedure name comes from the schema table rather than a literal, and the same name
        ' feeds the existence check, the call and the final message lookup, so all three stay
        ' consistent.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoChiusura).NomeOggetto
        ' Reset before any work so that a result from an earlier call is not reported again.
        ' NumeroErrore_internal stays 0 for every failure that happens before the procedure
        ' actually runs.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' The connection string is built from the server and database arguments, and the
        ' connection is closed only in the branch where Open succeeded.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' An open failure is recorded, not thrown: the exception text is kept here and the flag is
        ' set in the Else branch at the end.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' Asks the catalog whether the object exists before calling it, so a database without
            ' this procedure yields the resource message instead of a SQL error from the call.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name goes in as a parameter, and the [dbo].[...] wrapping makes object_id
            ' resolve it in the dbo schema.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any returned row means the procedure exists. No rows sets the
                    ' not-available-for-this-version message and skips everything up to closing
                    ' the connection.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a SqlConnection rejects a second command while a reader
                    ' is open unless multiple active result sets are enabled.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' A new command replaces the catalog query. With CommandType.StoredProcedure
                    ' the text is taken as the procedure name and the parameters are bound by
                    ' name, not by position.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    ' Because the direction is Output rather than InputOutput, the seeded 0 is not
                    ' sent. If the procedure leaves @Ritorno NULL, the CInt read below fails and
                    ' the code becomes -1.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Variable-length output parameters need an explicit Size for ADO.NET to size
                    ' the returned value; 4000 matches the largest non-MAX nvarchar.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    ' The input parameters follow, and their names must match the procedure's
                    ' declared parameters since binding is by name.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1
                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2
                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3
                    ' Any exception from the call sets code 1001 and keeps the exception text, and
                    ' the output parameters are then not read.
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' CInt fails when @Ritorno comes back NULL. That failure is mapped to
                            ' -1, one of the two codes whose text is kept as is below.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        ' Read in its own Try so that a bad @Ritorno does not stop the message
                        ' from being taken. The procedure's text replaces the exception message
                        ' stored just above, and a value CStr cannot convert, such as NULL, leaves
                        ' an empty string.
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code counts as success. For example, @Ritorno = 1 gives
                        ' ErroreFunzione_internal False, while 0 or -1 gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For every code other than -1 and -2, the message is replaced by the
                        ' description looked up for this procedure and code, even on success. For
                        ' -1 and -2, the text from @StringaErrore or from the exception stays.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Reached after the check and the call whatever their caught outcome, so the
            ' connection opened above is released before the method returns.
            Connessione.Close()
        Else
            ' Connection failure: only the flag is set here, because StringaErrore_internal
            ' already holds the exception text and NumeroErrore_internal is still 0.
            ErroreFunzione_internal = True
        End If
    End Sub

    Friend Sub SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)
        ' Resolved on every call. NomeComando_internal is also what StringaDescrizioneErrore35
        ' receives at the end, so the description lookup is keyed to this procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            ' Only HasRows is used, so the selected columns do not matter.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' If this query throws, the flag blocks everything after it, but the connection is
                ' still closed at the end of this branch.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
                    ' The extra problem level. If the procedure requires this parameter and it
                    ' were missing, the SqlException from the call would surface as code 1001.
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema3
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1
                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2
                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is neither -1 nor -2, but the mapping block runs only when
                        ' execution succeeded, so after a failed call the exception text stays in
                        ' StringaErrore_internal.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Zero is treated as failure: a returned 0 gives ErroreFunzione_internal
                        ' True, and the message becomes the description looked up for code 0.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ' No code is set here, so a caller telling failures apart by NumeroErrore_internal
            ' sees 0 both for a failed connection and for a missing procedure.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Binds a single problem-type identifier followed by the three solution-type identifiers.
    ''' Everything else, from the existence check to the return-code mapping, matches the two
    ''' methods above.
    ''' </summary>
    Friend Sub SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)
        ' A different schema entry from the methods above, so this procedure's presence is checked
        ' on its own.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreConnessione Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' Only the name is checked, through object_id. A procedure with the same name but a
            ' different parameter list passes here and then fails at ExecuteNonQuery with code
            ' 1001.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here also matters when no rows were found: the reader is released
                    ' before the connection is closed at the end.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    ' Single problem level: no second or third problem parameter is added for this
                    ' procedure.
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoSoluzione1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1
                    NomeParametroSQL_internal = "@SIDTipoSoluzione2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2
                    ' All three solution identifiers are sent every time, each as its own
                    ' UniqueIdentifier parameter.
                    NomeParametroSQL_internal = "@SIDTipoSoluzione3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' For example, if @Ritorno returns 2, NumeroErrore_internal becomes 2,
                            ' the call counts as a success and the message comes from
                            ' StringaDescrizioneErrore35. If it returns NULL, the code becomes -1,
                            ' the call counts as a failure and the message is the @StringaErrore
                            ' text if readable, else empty.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            ' CType to CodiciErrore35 does not check that the number matches a
                            ' defined member, so any positive or zero code reaches the lookup
                            ' unchanged.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is a local object created on each call, so this class holds no open
            ' connection between calls.
            Connessione.Close()
        Else
            ' Same reporting as the other two methods for a failed Open: flag set, exception text
            ' kept, code 0.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class

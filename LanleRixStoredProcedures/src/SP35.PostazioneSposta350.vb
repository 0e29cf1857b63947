' Moves the Postazione identified by SIDPostazione by running a stored procedure whose name comes
' from Schema_internal. The method opens a connection and looks up that name as a [dbo] object in
' Sysobjects. If it is found, the method binds the output, flag and location parameters, executes
' the procedure and turns its return code into a message. It returns nothing: results are left in
' the class fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which the caller reads after the call. Each call resets the flag and number first, so those
' fields only describe the most recent call.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Oggetti Generici"

#End Region

#Region "Stored Procedures"

#Region "Postazione"

    '''''''''           ''' <summary>
    '''''''''           ''' Sposta una Postazione
    '''''''''           ''' </summary>
    '''''''''           ''' <param name="SIDOrganizzazione"></param>
    '''''''''           ''' <param name="SIDAreaDa"></param>
    '''''''''           ''' <param name="SIDSitoDa"></param>
    '''''''''           ''' <param name="SIDBuildingDa"></param>
    '''''''''           ''' <param name="SIDPianoDa"></param>
    '''''''''           ''' <param name="SIDRoomDa"></param>
    '''''''''           ''' <param name="SIDAreaA"></param>
    '''''''''           ''' <param name="SIDSitoA"></param>
    '''''''''           ''' <param name="SIDBuildingA"></param>
    '''''''''           ''' <param name="SIDPianoA"></param>
    '''''''''           ''' <param name="SIDRoomA"></param>
    '''''''''           ''' <param name="SIDPostazione"></param>
    '''''''''           ''' <param name="CausaleTrasferimento"></param>
    '''''''''           ''' <remarks></remarks>
    Friend Sub SPPostazioneSposta350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                     ByVal SIDOrganizzazione As System.Guid, _
                                     ByVal SIDAreaDa As System.Guid, _
                                     ByVal SIDSitoDa As System.Guid, _
                                     ByVal SIDBuildingDa As System.Guid, _
                                     ByVal SIDPianoDa As System.Guid, _
                                     ByVal SIDRoomDa As System.Guid, _
                                     ByVal SIDAreaA As System.Guid, _
                                     ByVal SIDSitoA As System.Guid, _
                                     ByVal SIDBuildingA As System.Guid, _
                                     ByVal SIDPianoA As System.Guid, _
                                     ByVal SIDRoomA As System.Guid, _
                                     ByVal SIDPostazione As System.Guid, _
                                     ByVal CausaleTrasferimento As String)
        'Nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneSposta).NomeOggetto

        'pulizia preventiva delle variabili di errore
        ErroreFunzione_internal = False
        ' StringaErrore_internal is not cleared here, but every path below sets it before
        ' returning.
        NumeroErrore_internal = 0
        Dim MyConnessione As SqlConnection
        Dim MyCommand As SqlCommand
        Dim ErroreConnessione As Boolean
        'connessione al Database
        MyConnessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is only recorded, not rethrown. ErroreConnessione then skips all database
        ' work, and the Else branch at the end raises ErroreFunzione_internal while
        ' NumeroErrore_internal stays 0.
        Try
            MyConnessione.Open()
        Catch excn As Exception
            ErroreConnessione = True
            StringaErrore_internal = excn.Message
        End Try
        If Not ErroreConnessione Then
            'Controlla se esiste la stored procedure 
            StringaSQL_internal = "Select * from Sysobjects"
            ' The name is passed to object_id as a parameter instead of being concatenated into
            ' the SQL text. A matching Sysobjects row means the procedure exists in this database.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            MyCommand = New SqlCommand(StringaSQL_internal, MyConnessione)
            ' The bracketed "[dbo].[name]" form makes object_id resolve the name in the dbo schema
            ' even if the name contains characters that need quoting.
            MyCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' The reader stays open on MyConnessione until Close below. With default SqlClient
                ' settings only one open reader is allowed per connection, so it must be closed
                ' before the procedure command runs on the same connection.
                TabellaSQL_internal = MyCommand.ExecuteReader
            Catch excsql As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excsql.Message
            End Try
            'se non c'è stato errore
            If Not ErroreFunzione_internal Then
                'verifica di aver trovato qualcosa
                With TabellaSQL_internal
                    ' An empty result means the database has no such procedure. The call then
                    ' stops with the resource message for an unavailable procedure, and
                    ' NumeroErrore_internal stays 0.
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
            'se non c'è stato nessun errore
            If Not ErroreFunzione_internal Then
                'prepara la parte della routine che esegue il comando
                Try
                    ' MyCommand is replaced by a new command whose text is just the procedure
                    ' name. CommandType.StoredProcedure makes SqlClient execute it as an RPC call,
                    ' with parameters bound by name.
                    MyCommand = New SqlCommand(NomeComando_internal, MyConnessione)
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch excsql As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = excsql.Message
                End Try
                'se non c'è stato errore
                If Not ErroreFunzione_internal Then

                    'parametri della funzione
                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno is an output parameter carrying the procedure's result code. The
                    ' initial 0 is overwritten by the procedure and read back after execution.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'parametri della funzione
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Variable-length output parameters need an explicit Size, or SqlClient
                    ' rejects the command. 4000 is the largest non-MAX nvarchar length, so error
                    ' texts up to 4000 characters come back whole.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' The flag is sent unchanged as a bit. What the procedure does with it is
                    ' decided on the server side.
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    ' Every identifier below is sent as uniqueidentifier, in the same way. The
                    ' names must match the procedure's declared parameter names, because binding
                    ' is by name, not by position.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'SIDAreaDa
                    NomeParametroSQL_internal = "@SIDAreaDa"
                    ' The five ...Da values and the five ...A values form two parallel sets of
                    ' Area, Sito, Building, Piano and Room identifiers, both passed to the same
                    ' procedure.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDAreaDa

                    'SIDSitoDa
                    NomeParametroSQL_internal = "@SIDSitoDa"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDSitoDa

                    'SIDBuildingDa
                    NomeParametroSQL_internal = "@SIDBuildingDa"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDBuildingDa

                    'SIDPianoDa
                    NomeParametroSQL_internal = "@SIDPianoDa"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDPianoDa

                    'SIDRoomDa
                    NomeParametroSQL_internal = "@SIDRoomDa"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDRoomDa

                    'SIDAreaA
                    NomeParametroSQL_internal = "@SIDAreaA"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDAreaA

                    'SIDSitoA
                    NomeParametroSQL_internal = "@SIDSitoA"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDSitoA

                    'SIDBuildingA
                    NomeParametroSQL_internal = "@SIDBuildingA"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDBuildingA

                    'SIDPianoA
                    NomeParametroSQL_internal = "@SIDPianoA"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDPianoA

                    'SIDRoomA
                    NomeParametroSQL_internal = "@SIDRoomA"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDRoomA

                    'SIDPostazione
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

                    'CausaleTrasferimento
                    NomeParametroSQL_internal = "@CausaleTrasferimento"
                    ' No Size is set, so SqlClient infers the nvarchar length from the string
                    ' value at execution.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = CausaleTrasferimento

                    'esegue la stored procedure
                    Try
                        ' An exception here, from SQL errors, timeouts or permission failures, is
                        ' recorded as NumeroErrore_internal 1001 with the exception text. The
                        ' result-reading block below is then skipped, so that text is what the
                        ' caller sees.
                        MyCommand.ExecuteNonQuery()
                    Catch excsql As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = excsql.Message
                    End Try
                    'se non c'è stato errore lo legge
                    If Not ErroreFunzione_internal Then
                        'legge il numero di errore
                        Try
                            ' If @Ritorno comes back as DBNull or cannot be converted, the number
                            ' becomes -1 and the conversion message is kept. The check below then
                            ' treats -1 as a failure.
                            NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
                        Catch exct As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = exct.Message
                        End Try
                        'legge la stringa di errore
                        Try
                            ' A DBNull output cannot be cast to String, so the catch falls back to
                            ' an empty string. This read overwrites any message set by the
                            ' @Ritorno conversion failure just above.
                            StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
                        Catch exct As Exception
                            StringaErrore_internal = ""
                        End Try
                        'se NumeroErrore_internal > 0 non c'è stato errore nell'elaborazione della stored procedure
                        'quindi ErroreFunzione_internal = False
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else 'c'è stato un errore nella SP
                            ErroreFunzione_internal = True
                        End If
                        ' For every code except -1 and -2, the text returned by the procedure is
                        ' replaced by the description for this procedure name and code. For
                        ' example, 1 or 0 are looked up as CodiciErrore35 values, while -1 keeps
                        ' the message from the failed @Ritorno read. Both tests are evaluated
                        ' because And does not short-circuit, which is harmless here.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' The connection is closed only on the branch where Open succeeded; when Open failed
            ' there is nothing to close.
            MyConnessione.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region


#End Region

End Class

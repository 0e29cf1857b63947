' Calls the stored procedure registered under SPHardwareAmministratoreLocaleDisapprova with an
' organization and hardware GUID, a domain, a user name and notes. It leaves the outcome in
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. The order matches the
' approve method above: open, check sysobjects, bind two output and six input parameters, execute,
' then interpret the return code, with no expiry date. Failures after the open jump to
' EndFunction, so the connection is closed on those paths.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "SPHardwareAmministratoreLocaleDisapprova"

    '********************************************************************************
    '*                                                                              *
    '*    SPHardwareAmministratoreLocaleDisapprova                                        *
    '*                                                                              *
    '********************************************************************************

    Friend Sub SPHardwareAmministratoreLocaleDisapprova350( _
                  ByVal NomeServer As String, _
                  ByVal NomeDataBase As String, _
                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                  ByVal SIDOrganizzazione As Guid, _
                  ByVal SIDHardware As Guid, _
                  ByVal NomeDominio As String, _
                  ByVal NomeUtente As String, _
                  ByVal NoteApprovazione As String)


        ' The same looked-up name drives both the existence query and the command text.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareAmministratoreLocaleDisapprova).NomeOggetto

        ' Results from any earlier call are cleared here; until execution fails or returns,
        ' NumeroErrore_internal remains 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '************************************
        ' Variabile connessione al DataBase *
        '************************************
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ComandoSQL As SqlCommand
        ' Tracks only an open failure, which leads to ErroreApertura and skips Close.
        Dim ErroreOpenSQL As Boolean


        '*****************************************
        ' Variabile comando SQL che verra' inviata 
        '*****************************************

        '*************************
        ' Apre il Data Base SQL  *
        '*************************
Ap:
        Try
            ' Errors such as an unreachable server or a rejected login are caught, and their
            ' message is stored.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreOpenSQL = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreOpenSQL = True Then
            ' The connection is not open on this path, so the jump bypasses EndFunction.
            GoTo ErroreApertura
        End If

        '*********************************************
        ' Controlla se la SP richiesta e' disponibile 
        ' nella versione specificata
        '*********************************************
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id looks up the bracketed name in dbo; a row comes back for any object type
        ' carrying that name, and none comes back for an empty name.
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' Passing the name as a parameter keeps it out of the SQL text; Nothing becomes an empty
        ' string and yields the not-available message.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' This resource text is the only message reported when the object is absent
                    ' from this database.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the next command; without it the
                ' procedure call would throw.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = True Then
            GoTo EndFunction
        End If


        '****************************
        ' Apre la stored procedure  *
        '****************************

        Try
            ' Replaces the lookup command on the same open connection.
            ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            GoTo EndFunction
        End If

        '****************************************
        ' Setta i parametri della stored procedure
        '****************************************

        '**************************
        ' Codice Ritorno
        '**************************
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' The output value of 0 is a placeholder; the procedure's value replaces it after
        ' execution.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '**************************
        ' Stringa Errore
        '**************************
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' An explicit Size is required for a string output parameter; the server's text is read
        ' back into this 4000-character buffer.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '**************************
        ' Controllo diritti esecuzione
        '**************************
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        '**************************
        ' SIDOrganizzazione
        '**************************
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        '**************************
        ' SIDHardware
        '**************************
        NomeParametroSQL_internal = "@SIDHardware"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDHardware

        '**************************
        ' Nome Dominio
        '**************************
        NomeParametroSQL_internal = "@NomeDominio"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' No Size is set, so the length follows the value; Nothing leaves @NomeDominio unsupplied
        ' rather than NULL.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDominio

        '**************************
        ' Nome Utente
        '**************************
        NomeParametroSQL_internal = "@NomeUtente"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeUtente

        '**************************
        ' Note
        '**************************
        NomeParametroSQL_internal = "@Note"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The notes are bound to @Note, the same parameter name the approve call uses.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteApprovazione

        '********************************
        ' Chiamata della stored procedure
        '********************************

        Try
            ' A failure here, including a missing parameter or a signature mismatch, sets code
            ' 1001 and skips the output reads.
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            GoTo EndFunction
        End If


        '*******************************************
        '          CONTROLLO DEL RISULTATO
        '*******************************************
        Try
            ' A NULL @Ritorno cannot go through CInt, so its exception produces code -1.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' The procedure's text replaces whatever is already there; if the output is NULL, the
            ' text becomes empty.
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try


        '**********************************
        ' Istruzioni normali di chiusura  *
        '**********************************
        If NumeroErrore_internal > 0 Then
            ' For example, a return of 2 leaves ErroreFunzione_internal False, while 0 or -1 set
            ' it True.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Only codes -1 and -2 keep the procedure's own text; every other code takes the
        ' description StringaDescrizioneErrore35 gives for this procedure.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

EndFunction:
        ' Every path that opened the connection arrives here before leaving.
        ConnessioneSQL.Close()

        Exit Sub

ErroreApertura:
        ' The exception text from Open is already in place; only the flag is set.
        ErroreFunzione_internal = True

    End Sub


#End Region


End Class

' Calls the stored procedure registered under SPHardwareAmministratoreLocaleApprova with an
' organization and hardware GUID, a domain, a user name, notes and an expiry date. It reports the
' outcome through the class fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, not through a return value. The steps run in a fixed order: open the
' connection, confirm in sysobjects that the procedure exists, build the parameters, execute, and
' then read the two output parameters. Every failure after the open jumps by GoTo to EndFunction,
' which closes the connection. The fields are overwritten by each call, so a caller must read them
' before the next call on the same instance.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "SPHardwareAmministratoreLocaleApprova"

    '********************************************************************************
    '*                                                                              *
    '*    SPHardwareAmministratoreLocaleApprova                                        *
    '*                                                                              *
    '********************************************************************************

    Friend Sub SPHardwareAmministratoreLocaleApprova350( _
                  ByVal NomeServer As String, _
                  ByVal NomeDataBase As String, _
                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                  ByVal SIDOrganizzazione As Guid, _
                  ByVal SIDHardware As Guid, _
                  ByVal NomeDominio As String, _
                  ByVal NomeUtente As String, _
                  ByVal NoteApprovazione As String, _
                  ByVal DataScadenzaApprovazione As Date)


        ' The name comes from the schema table and feeds both the existence check and the command
        ' text, so the two always refer to the same object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareAmministratoreLocaleApprova).NomeOggetto

        ' Reset so nothing from an earlier call leaks into this one; NumeroErrore_internal stays 0
        ' on every path that fails before execution.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '************************************
        ' Variabile connessione al DataBase *
        '************************************
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ComandoSQL As SqlCommand
        ' Set only when Open throws, so the jump can skip closing a connection that never opened.
        Dim ErroreOpenSQL As Boolean


        '*****************************************
        ' Variabile comando SQL che verra' inviata 
        '*****************************************

        '*************************
        ' Apre il Data Base SQL  *
        '*************************
Ap:
        ' Any exception from Open is caught here, and its message is kept in
        ' StringaErrore_internal.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreOpenSQL = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreOpenSQL = True Then
            GoTo ErroreApertura
        End If

        '*********************************************
        ' Controlla se la SP richiesta e' disponibile 
        ' nella versione specificata
        '*********************************************
        StringaSQL_internal = "Select * from Sysobjects"
        ' QUOTENAME brackets the name before object_id resolves it in dbo; an empty name becomes
        ' [] and matches nothing, and any dbo object with the name passes, whatever its type.
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' A Nothing name is sent as an empty string, so it ends in the not-available message
        ' rather than a parameter error.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' A row only proves the name exists; a parameter mismatch shows up later at
                ' ExecuteNonQuery as code 1001.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before this connection can run the procedure, because
                ' a SqlConnection without multiple active result sets allows one open reader.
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
            ' With CommandType.StoredProcedure the command text is just the name, and the
            ' parameters below bind by name.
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
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '**************************
        ' Stringa Errore
        '**************************
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A string output parameter needs an explicit Size, since there is no input value to size
        ' it from; 4000 is the largest non-MAX NVarChar.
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
        ' String inputs are sized from their value; a Nothing string leaves the parameter
        ' unsupplied rather than NULL, so the procedure's default applies or execution fails with
        ' 1001.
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
        ' NoteApprovazione travels under the procedure's parameter name @Note.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteApprovazione

        '**************************
        ' DataScadenzaApprovazione
        '**************************
        NomeParametroSQL_internal = "@DataScadenzaApprovazione"
        TipoParametroSQL_internal = SqlDbType.DateTime

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' SQL datetime has a narrower range than .NET Date, so a default Date value falls outside
        ' it and the call ends with code 1001.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataScadenzaApprovazione

        '********************************
        ' Chiamata della stored procedure
        '********************************

        Try
            ' Any exception, from the server or from converting a parameter, becomes code 1001
            ' with its message, and the outputs are not read.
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
            ' If the procedure leaves @Ritorno NULL, CInt throws and the code becomes -1.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' This overwrites any text set just above, including the conversion message from a
            ' failed @Ritorno read; a NULL output makes CStr throw and leaves an empty string.
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try


        '**********************************
        ' Istruzioni normali di chiusura  *
        '**********************************
        If NumeroErrore_internal > 0 Then
            ' Only a positive code means success: 1 clears the flag, while 0 and any negative code
            ' set it.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For any code except -1 and -2, the text comes from StringaDescrizioneErrore35. For
        ' example, a return of 3 shows the looked-up text, while -2 keeps the procedure's own
        ' @StringaErrore.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

EndFunction:
        ' Reached after success and from each failure that followed a successful open.
        ConnessioneSQL.Close()

        Exit Sub

ErroreApertura:
        ' Reached only when Open failed; StringaErrore_internal already holds the exception
        ' message.
        ErroreFunzione_internal = True

    End Sub


#End Region


End Class

' Calls the stored procedure registered under SPHardwareComponenteSoftwareAggiuntaManuale with an
' organization and hardware GUID, a software provider, a component description and a patch flag.
' The outcome is left in ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal. After opening the connection it confirms in sysobjects that the
' procedure exists, binds two output and six input parameters, executes, and then maps the return
' code to a flag and a message. Every failure after the open reaches EndFunction, which closes the
' connection.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "SPHardwareComponenteSoftwareAggiuntaManuale"

    '********************************************************************************
    '*                                                                              *
    '*    SPHardwareComponenteSoftwareAggiuntaManuale                                       *
    '*                                                                              *
    '********************************************************************************

    Friend Sub SPHardwareComponenteSoftwareAggiuntaManuale350( _
                  ByVal NomeServer As String, _
                  ByVal NomeDataBase As String, _
                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                  ByVal SIDOrganizzazione As Guid, _
                  ByVal SIDHardware As Guid, _
                  ByVal SoftwareProvider As String, _
                  ByVal DescrizioneComponenteSoftware As String, _
                  ByVal Patch As Boolean)


        ' The schema table supplies the name used both by the check and by the call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareComponenteSoftwareAggiuntaManuale).NomeOggetto

        ' Clearing the status fields keeps a previous call's outcome from being reported for this
        ' one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '************************************
        ' Variabile connessione al DataBase *
        '************************************
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ComandoSQL As SqlCommand
        ' This flag is separate from ErroreFunzione_internal so that an open failure can avoid
        ' Close.
        Dim ErroreOpenSQL As Boolean


        '*****************************************
        ' Variabile comando SQL che verra' inviata 
        '*****************************************

        '*************************
        ' Apre il Data Base SQL  *
        '*************************
Ap:
        Try
            ' On exception the message is kept, and control jumps past every later step.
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
        ' QUOTENAME makes the lookup work for names that need brackets; any dbo object with that
        ' name passes the check.
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' A Nothing name goes out as an empty string, which finds no row.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' HasRows is enough here, because the check only needs to know whether the name
                ' exists.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' A missing object stops the call with this resource message and code 0.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The procedure cannot run on this connection while the reader is open.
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
            ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
            ' The procedure name becomes the command text, and parameters are matched by name.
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
        ' The initial 0 is replaced by whatever the procedure returns.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '**************************
        ' Stringa Errore
        '**************************
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' 4000 characters is the buffer for the procedure's error text; an output string needs a
        ' Size set explicitly.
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
        ' Software Provider
        '**************************
        NomeParametroSQL_internal = "@SoftwareProvider"
        ' VarChar sends non-Unicode text, unlike the NVarChar strings of the approve methods, so
        ' characters outside the database code page may not arrive unchanged.
        TipoParametroSQL_internal = SqlDbType.VarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Nothing leaves the parameter unsupplied, not NULL; if the procedure has no default,
        ' execution fails with 1001.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SoftwareProvider

        '**************************
        ' Descrizione componente software
        '**************************
        NomeParametroSQL_internal = "@DescrizioneComponenteSoftware"
        TipoParametroSQL_internal = SqlDbType.VarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneComponenteSoftware

        ' Patch is sent as a bit, True as 1 and False as 0.
        NomeParametroSQL_internal = "@Patch"
        TipoParametroSQL_internal = SqlDbType.Bit

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = Patch

        '********************************
        ' Chiamata della stored procedure
        '********************************

        Try
            ' Any exception sets code 1001 with its message and ends the call without reading the
            ' outputs.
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
            ' CInt fails on a NULL @Ritorno, and that case becomes code -1 with the conversion
            ' message.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' This replaces the text set before, even a conversion message, and falls back to
            ' empty when the output is NULL.
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try


        '**********************************
        ' Istruzioni normali di chiusura  *
        '**********************************
        If NumeroErrore_internal > 0 Then
            ' Success needs a code above zero, so 0 and all negative codes report an error.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' Except for codes -1 and -2, the message comes from StringaDescrizioneErrore35; for
        ' example, 4 is looked up, while -1 keeps the procedure's text.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

EndFunction:
        ' Shared exit for success and for each failure after a successful open.
        ConnessioneSQL.Close()

        Exit Sub

ErroreApertura:
        ' Reached only after a failed Open; the message was stored there.
        ErroreFunzione_internal = True

    End Sub


#End Region


End Class

' Calls the stored procedure registered under SPHardwareComponenteSoftwareElimina with an
' organization and hardware GUID, a software provider and a component description. It reports
' through ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. The sequence
' matches the other methods of this class: open the connection, check sysobjects for the name,
' bind two output and five input parameters, execute, and read the return code and text. Each
' failure after the open goes to EndFunction, which closes the connection.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "SPHardwareComponenteSoftwareElimina"

    '********************************************************************************
    '*                                                                              *
    '*    SPHardwareComponenteSoftwareElimina                                       *
    '*                                                                              *
    '********************************************************************************

    Friend Sub SPHardwareComponenteSoftwareElimina350( _
                  ByVal NomeServer As String, _
                  ByVal NomeDataBase As String, _
                  ByVal SwTestaDirittiEsecuzione As Boolean, _
                  ByVal SIDOrganizzazione As Guid, _
                  ByVal SIDHardware As Guid, _
                  ByVal SoftwareProvider As String, _
                  ByVal DescrizioneComponenteSoftware As String)


        ' The looked-up name is used both for the existence query and for the procedure call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareComponenteSoftwareElimina).NomeOggetto

        ' The status fields start clean, so only this call's result is left in them.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '************************************
        ' Variabile connessione al DataBase *
        '************************************
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ComandoSQL As SqlCommand
        ' True only when Open threw; it sends control to ErroreApertura instead of EndFunction.
        Dim ErroreOpenSQL As Boolean


        '*****************************************
        ' Variabile comando SQL che verra' inviata 
        '*****************************************

        '*************************
        ' Apre il Data Base SQL  *
        '*************************
Ap:
        Try
            ' An exception here leaves the connection closed and stores its message.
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
        ' object_id on the bracketed dbo name finds the object if it exists, whatever its type; an
        ' empty name finds nothing.
        StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"

        ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The empty-string fallback turns a Nothing name into the not-available result.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' Any returned row counts as present, and parameter compatibility is not checked
                ' here.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed first, or the next command on this connection would
                ' fail.
                .Close()
            End With
        End If

        ' Both a failed lookup and a missing object end here with code 0.
        If ErroreFunzione_internal = True Then
            GoTo EndFunction
        End If


        '****************************
        ' Apre la stored procedure  *
        '****************************

        Try
            ' Command text set to the procedure name, with parameters bound by name.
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
        ' The placeholder 0 is overwritten by the procedure's return code.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '**************************
        ' Stringa Errore
        '**************************
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Output strings need an explicit Size; 4000 bounds the text the procedure can send back.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '**************************
        ' Controllo diritti esecuzione
        '**************************
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The flag is passed through as a bit and not interpreted here.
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
        ' VarChar sends non-Unicode text, so characters outside the database code page may not
        ' arrive as typed.
        TipoParametroSQL_internal = SqlDbType.VarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SoftwareProvider

        '**************************
        ' Descrizione componente software
        '**************************
        NomeParametroSQL_internal = "@DescrizioneComponenteSoftware"
        TipoParametroSQL_internal = SqlDbType.VarChar

        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Nothing leaves the value unsupplied; the procedure's default is used, or the call fails
        ' with 1001.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneComponenteSoftware

        '********************************
        ' Chiamata della stored procedure
        '********************************

        Try
            ' Failures set code 1001 with the exception message and skip reading the outputs.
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
            ' A NULL @Ritorno makes CInt throw, and the code becomes -1.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        Try
            ' This replaces any earlier text; a NULL output makes CStr throw and leaves an empty
            ' string.
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try


        '**********************************
        ' Istruzioni normali di chiusura  *
        '**********************************
        If NumeroErrore_internal > 0 Then
            ' For example, 1 clears the error flag, while 0 or -2 set it.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' StringaDescrizioneErrore35 supplies the message for every code except -1 and -2, which
        ' keep the procedure's own text.
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

EndFunction:
        ' Closes the connection on success and on every failure after it opened.
        ConnessioneSQL.Close()

        Exit Sub

ErroreApertura:
        ' Only a failed Open reaches this label; its message is already stored.
        ErroreFunzione_internal = True

    End Sub


#End Region


End Class

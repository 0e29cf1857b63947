' Calls the stored procedure that the schema maps to
' CodiceOggetto35.SPDocumentoServizioEnterpriseElimina with a rights-check bit and four
' identifiers. Control passes through four gated steps: open the connection, confirm the procedure
' in Sysobjects, build the command, then execute. Each step runs only if ErroreFunzione_internal
' is still False. The numeric output sets the success flag, and a message is derived from it, all
' stored in instance fields that later calls replace.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class SP35

    Friend Sub SPDocumentoServizioEnterpriseElimina350( _
                               NomeServer As String, _
                               NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDGruppoDiServizi As Guid, _
                               ByVal SIDServizioEnterprise As Guid, _
                               ByVal SIDDocumento As Guid)

        ' Resolving the name through the schema ties the existence check, the call and the error
        ' lookup to the same database object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoServizioEnterpriseElimina).NomeOggetto


        ' The code is reset to 0 so that a failure before execution reports 0 rather than an older
        ' value.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim c As SqlCommand

        ' On a failed open the method returns immediately, leaving the connection message in
        ' StringaErrore_internal.
        Try
            cn.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try

        '/* Controllo esistenza stored procedure sul database */
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, so the WHERE clause then matches nothing and
        ' the procedure is treated as absent.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        c = New SqlCommand(StringaSQL_internal, cn)
        ' The procedure name is sent as a parameter value wrapped as "[dbo].[name]", which limits
        ' the lookup to the dbo schema.
        c.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = c.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ' A missing procedure is reported with a resource message, and no code is set,
                    ' so NumeroErrore_internal stays 0.
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            ' Closing the reader frees the connection for the stored-procedure call that follows.
            TabellaSQL_internal.Close()
        End If

        If ErroreFunzione_internal = False Then

            '/* Esecuzione stored procedure */
            Try
                c = New SqlCommand(NomeComando_internal, cn)
                c.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
        End If

        If ErroreFunzione_internal = False Then
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ' The Output direction means the 0 assigned above is not what is read back; the
            ' procedure's value replaces it.
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Without this Size the variable-length output could not be returned, and 4000 bounds
            ' the message text.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output


            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDGruppoDiServizi"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = SIDGruppoDiServizi

            NomeParametroSQL_internal = "@SIDServizioEnterprise"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = SIDServizioEnterprise

            NomeParametroSQL_internal = "@SIDDocumento"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = SIDDocumento


            '/* Cattura Errore */
            Try
                ' An exception from the call becomes code 1001 with the raw exception text.
                c.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                Try
                    ' If the procedure leaves @Ritorno NULL, the Integer conversion throws and the
                    ' code becomes -1.
                    NumeroErrore_internal = c.Parameters("@Ritorno").Value
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try

                Try
                    ' This read runs after @Ritorno, so it overwrites any exception text from that
                    ' read, falling back to an empty string on NULL.
                    StringaErrore_internal = c.Parameters("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try

                '/* Se NumeroErrore > 0 Stored eseguita correttamente (allora stringaerrore e' errore applicativo) 
                If NumeroErrore_internal > 0 Then ErroreFunzione_internal = False Else ErroreFunzione_internal = True

                ' The code decides both outcomes: for example, 2 clears the flag and -5 sets it.
                ' Any code other than -1 or -2 then has its message rebuilt from the procedure
                ' name and code.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If

        End If


        ' Error paths after the open do not leave the method, so this close runs for them as well.
        cn.Close()

    End Sub

End Class

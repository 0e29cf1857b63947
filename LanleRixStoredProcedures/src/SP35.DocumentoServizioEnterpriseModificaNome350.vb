' Calls the stored procedure that the schema maps to
' CodiceOggetto35.SPDocumentoServizioEnterpriseModificaNome, passing a rights-check bit, four
' identifiers and a new document name. The method opens a connection and verifies in Sysobjects
' that the procedure exists. It then adds the two outputs and the six inputs, executes the
' procedure and maps the returned code to a flag and a message. The outcome is written to shared
' instance fields, so two calls on one instance cannot keep separate results.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class SP35

    Friend Sub SPDocumentoServizioEnterpriseModificaNome350( _
                               NomeServer As String, _
                               NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDGruppoDiServizi As Guid, _
                               ByVal SIDServizioEnterprise As Guid, _
                               ByVal SIDDocumento As Guid, ByVal NomeDocumento As String)

        ' The schema lookup supplies the procedure name used for the existence check, the call
        ' itself and the error description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoServizioEnterpriseModificaNome).NomeOggetto


        ' The flag and code start cleared, so a stop before execution reports code 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim c As SqlCommand

        ' When the open fails, the exception message is kept and the method returns without
        ' touching the database.
        Try
            cn.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try

        '/* Controllo esistenza stored procedure sul database */
        StringaSQL_internal = "Select * from Sysobjects"
        ' Sysobjects yields one row for an existing object id and none otherwise, so HasRows below
        ' is the whole test.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        c = New SqlCommand(StringaSQL_internal, cn)
        ' Wrapping the name as "[dbo].[name]" checks the procedure in the dbo schema only.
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
                    ' A missing procedure is treated as a version mismatch, and every later step
                    ' is skipped through the flag.
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            ' The reader has to be closed before the connection can run the next command.
            TabellaSQL_internal.Close()
        End If

        If ErroreFunzione_internal = False Then

            '/* Esecuzione stored procedure */
            Try
                ' From here the same variable holds the stored-procedure command, so the earlier
                ' lookup command is no longer referenced.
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
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' An output nvarchar must declare its Size; 4000 is the limit on the message the
            ' procedure can send back.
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

            NomeParametroSQL_internal = "@NomeDocumento"
            ' The name is sent as VarChar with no explicit Size, so the length is taken from the
            ' value supplied.
            TipoParametroSQL_internal = SqlDbType.VarChar
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = NomeDocumento


            '/* Cattura Errore */
            Try
                ' Failure here sets code 1001 with the exception message, and the mapping to
                ' descriptive text below is skipped.
                c.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                Try
                    ' The implicit conversion from the output Object fails on NULL, which gives
                    ' code -1 along with the conversion text.
                    NumeroErrore_internal = c.Parameters("@Ritorno").Value
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try

                Try
                    ' This read follows @Ritorno and replaces its exception text with the
                    ' procedure's own message, or with an empty string when that is NULL.
                    StringaErrore_internal = c.Parameters("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try

                '/* Se NumeroErrore > 0 Stored eseguita correttamente (allora stringaerrore e' errore applicativo) 
                If NumeroErrore_internal > 0 Then ErroreFunzione_internal = False Else ErroreFunzione_internal = True

                ' Only a positive code means success. For example, 3 clears the flag and 0 sets
                ' it, and both get text from StringaDescrizioneErrore35; -1 and -2 keep the
                ' current message.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If

        End If


        ' Each step above catches its own exception, so the connection is closed here after any of
        ' them fails.
        cn.Close()

    End Sub

End Class

' Calls the stored procedure that the schema maps to
' CodiceOggetto35.SPDocumentoPubblicoServizioEnterpriseElimina, passing a rights-check bit and
' four identifiers. The method opens a connection, confirms through Sysobjects that the procedure
' exists, then calls it with the @Ritorno and @StringaErrore outputs placed before the inputs. The
' returned code becomes the error flag and a descriptive message. Results are left in the shared
' _internal fields rather than returned, and the next call on the same instance overwrites them.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class SP35

    Friend Sub SPDocumentoPubblicoServizioEnterpriseElimina350( _
                               NomeServer As String, _
                               NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDGruppoDiServizi As Guid, _
                               ByVal SIDServizioEnterprise As Guid, _
                               ByVal SIDDocumento As Guid)

        ' The procedure name is looked up once and reused for the existence check, the command
        ' text and the error description at the end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPubblicoServizioEnterpriseElimina).NomeOggetto


        ' Clearing the flag and code stops an earlier call's outcome from showing through if this
        ' call stops early.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim c As SqlCommand

        ' A failed open ends the method with the exception text and code 0; the later close is
        ' skipped because nothing was opened.
        Try
            cn.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try

        '/* Controllo esistenza stored procedure sul database */
        StringaSQL_internal = "Select * from Sysobjects"
        ' The lookup returns a row only if the dbo object named below exists, so an empty result
        ' stands for a missing procedure.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        c = New SqlCommand(StringaSQL_internal, cn)
        c.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            ' If this query throws, the flag is set and every later step is skipped, because each
            ' step tests ErroreFunzione_internal first.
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
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            ' The reader is closed before the connection is reused, since a second command cannot
            ' run while a reader is still open on it.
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
            ' Both output parameters get starting values, but only what the procedure writes back
            ' is read after execution.
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' The output string needs an explicit Size; 4000 nvarchar characters is the cap on the
            ' text the procedure can return.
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
                ' A thrown exception becomes code 1001 with its message, and the code-to-text
                ' mapping below is not applied on this path.
                c.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                Try
                    ' Here @StringaErrore is read before @Ritorno, so if the @Ritorno read fails,
                    ' its exception text replaces the procedure's message.
                    StringaErrore_internal = c.Parameters("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try

                Try
                    ' The implicit Integer conversion throws on a NULL output, which turns into
                    ' -1.
                    NumeroErrore_internal = c.Parameters("@Ritorno").Value
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try

                '/* Se NumeroErrore > 0 Stored eseguita correttamente (allora stringaerrore e' errore applicativo) 
                If NumeroErrore_internal > 0 Then ErroreFunzione_internal = False Else ErroreFunzione_internal = True

                ' Only a code above zero clears the flag. For example, 5 is success and 0 is
                ' failure, and both are then described by StringaDescrizioneErrore35; -1 and -2
                ' keep the text already held.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If

        End If


        ' Closes the connection after the check, setup and execution, since those steps catch
        ' their own exceptions.
        cn.Close()

    End Sub

End Class

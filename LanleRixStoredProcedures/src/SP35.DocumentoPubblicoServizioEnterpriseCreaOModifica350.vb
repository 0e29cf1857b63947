' Calls the stored procedure that the schema maps to
' CodiceOggetto35.SPDocumentoPubblicoServizioEnterpriseCreaOModifica. It passes four identifiers,
' a document name, a link flag and a byte array as the document content. The method resolves the
' procedure name, opens a connection and confirms that the procedure exists in the database. It
' then builds a stored-procedure command with two output parameters followed by the inputs,
' executes it and turns the returned code into a flag and a message. Nothing is returned: the
' outcome is left in ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which the other methods shown here also overwrite, so read them before the next call on the same
' instance.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class SP35

    ''' <summary>
    ''' SwTestaDirittiEsecuzione is passed through unchanged as a bit parameter; this method
    ''' performs no rights check of its own.
    ''' </summary>
    Friend Sub SPDocumentoPubblicoServizioEnterpriseCreaOModifica350( _
                               NomeServer As String, _
                               NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDGruppoDiServizi As Guid, _
                               ByVal SIDServizioEnterprise As Guid, _
                               ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, _
                               ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte)

        ' The name comes from the schema lookup rather than a literal, and the same value feeds
        ' both the existence check and the command text.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPDocumentoPubblicoServizioEnterpriseCreaOModifica).NomeOggetto


        ' Resetting the flag and code keeps values from an earlier call on this instance from
        ' surviving into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim cn As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim c As SqlCommand

        ' If the open fails, the method leaves at once with the driver message and
        ' NumeroErrore_internal still 0; no connection was opened, so nothing needs closing.
        Try
            cn.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try

        '/* Controllo esistenza stored procedure sul database */
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id resolves the bracketed dbo name, and Sysobjects returns a row only when that
        ' object exists, so HasRows alone decides the check.
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"

        c = New SqlCommand(StringaSQL_internal, cn)
        ' The name goes in as a parameter, and only the brackets are added here; for example, a
        ' schema name X becomes "[dbo].[X]".
        c.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = c.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' An empty result means the database lacks this procedure, which is reported with
                ' the resource text for a procedure not available in this version.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
            End With
            ' The reader must be closed before the same connection runs the stored procedure,
            ' because a connection without multiple active result sets allows only one open
            ' reader.
            TabellaSQL_internal.Close()
        End If

        If ErroreFunzione_internal = False Then

            '/* Esecuzione stored procedure */
            Try
                ' The command variable is reused and now replaces the lookup command; from here on
                ' the procedure is called by name.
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
            ' @Ritorno carries the procedure's numeric result; its initial 0 is only a
            ' placeholder, since the direction is Output.
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' A variable-length output parameter needs an explicit Size, and 4000 is the largest
            ' non-max nvarchar length.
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
            TipoParametroSQL_internal = SqlDbType.VarChar
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

            NomeParametroSQL_internal = "@IsLink"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = IsLink

            NomeParametroSQL_internal = "@ImageDocumento"
            ' The byte array is sent as an Image value; with CommandType.StoredProcedure, these
            ' parameter names must match the procedure's own.
            TipoParametroSQL_internal = SqlDbType.Image
            ParametroSQL_internal = c.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            c.Parameters(NomeParametroSQL_internal).Value = ImageDocumento


            '/* Cattura Errore */
            Try
                ' An exception here sets code 1001 with the exception text, and this path skips
                ' the remapping below, so the caller sees the raw message.
                c.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                Try
                    ' The Object value is converted implicitly to Integer; a NULL output (DBNull)
                    ' fails that conversion and yields -1 with the conversion message.
                    NumeroErrore_internal = c.Parameters("@Ritorno").Value
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try

                Try
                    ' This read comes after @Ritorno, so a message from a failed @Ritorno read is
                    ' replaced here by the procedure's text, or by an empty string when that value
                    ' is NULL as well.
                    StringaErrore_internal = c.Parameters("@StringaErrore").Value
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try

                '/* Se NumeroErrore > 0 Stored eseguita correttamente (allora stringaerrore e' errore applicativo) 
                If NumeroErrore_internal > 0 Then ErroreFunzione_internal = False Else ErroreFunzione_internal = True

                ' Only a positive code clears the error flag; for example, 1 is success, while 0
                ' or -3 is failure. Every code except -1 and -2 has its text replaced by
                ' StringaDescrizioneErrore35 for this procedure and code, so the @StringaErrore
                ' text survives only for -1 and -2.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If

        End If


        ' The steps above record their errors instead of leaving the method, so this close is
        ' reached whichever of them failed.
        cn.Close()

    End Sub

End Class

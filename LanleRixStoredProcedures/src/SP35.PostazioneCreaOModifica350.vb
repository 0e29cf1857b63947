' Runs the stored procedure that creates or modifies a workstation on a 3.5.0 database and reports
' the outcome only through the class's shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which callers read after the call. Control
' goes in a fixed order: resolve the procedure name from Schema_internal, open the connection,
' confirm the procedure exists, bind every argument, execute, then turn the @Ritorno and
' @StringaErrore outputs into the shared error state. Each failure stage leaves its own mark, so a
' caller can tell a connection, availability, execution or result-reading problem apart.
Partial Public Class SP35

    ''' <summary>
    ''' Creates or modifies a workstation on a 3.5.0 database. It runs SPPostazioneCreaOModifica
    ''' as SPPostazioneCreaOModifica351 does, with the 3.5.0 parameter list: no
    ''' SwPostazionePredefinita, SIP or DataScadenzaElemento. Only a code above zero is a success;
    ''' codes other than -1 and -2 get the text of StringaDescrizioneErrore35.
    ''' </summary>
    Friend Sub SPPostazioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean,
                                            ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid,
                                            ByVal SIDPiano As Guid, ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid, ByVal SwPublic As Boolean,
                                            ByVal SIDTipoPostazione As Guid, ByVal MatricolaAziendale As String, ByVal Prefisso As String,
                                            ByVal DescrizionePostazione As String, ByVal Ruolo As String, ByVal UtenteDominioAssociato As String,
                                            ByVal ImmagineUtente() As Byte, ByVal Telefono As String, ByVal Telefono2 As String, ByVal TelefonoMobile As String,
                                            ByVal TelefonoFax As String, ByVal TelefonoAbitazione As String, ByVal TelefonoAbitazione2 As String,
                                            ByVal EMail As String, ByVal Dipartimento As String, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid,
                                            ByVal SIDCentroSubSubCosto As Guid, ByVal AttivaAssistenza As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean,
                                            ByVal SIDPostazioneManager As Guid, ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid,
                                            ByVal SIDPriorità As Guid, ByVal SIDCopertura As Guid, ByVal SIDTipoGruppoSupporto1 As Guid,
                                            ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFlag1Postazione As Guid,
                                            ByVal NoteFlag1Postazione As String, ByVal SIDFlag2Postazione As Guid, ByVal NoteFlag2Postazione As String,
                                            ByVal SIDFlag3Postazione As Guid, ByVal NoteFlag3Postazione As String, ByVal NotePostazione As String,
                                            ByVal CustomValues As XElement)

        ' The resolved name serves three later steps: the existence check, the command text and
        ' the lookup of the error description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneCreaOModifica).NomeOggetto
        ' Resetting the shared state first keeps a previous call's error from leaking into this
        ' one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' A failed open returns with NumeroErrore_internal still 0 and the provider message;
            ' the connection is outside the outer Try, so its Finally does not run, but nothing
            ' was opened.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Return
        End Try
        Try
            ' The name goes in as a parameter and is wrapped by QUOTENAME, so only an object with
            ' exactly that name in dbo matches; no rows means this database version lacks the
            ' procedure.
            Dim ComandoSQL As New SqlClient.SqlCommand("Select * from Sysobjects where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))", ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", NomeComando_internal)
            TabellaSQL_internal = ComandoSQL.ExecuteReader
            Dim Presente As Boolean = TabellaSQL_internal.HasRows
            ' The reader is closed before the next command runs on the same connection, because a
            ' connection allows only one open reader unless multiple active result sets are
            ' enabled.
            TabellaSQL_internal.Close()
            If Not Presente Then
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                ' Returning here still passes through the Finally, so the connection is closed.
                Return
            End If

            ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL) With {.CommandType = CommandType.StoredProcedure}
            With ComandoSQL.Parameters
                ' @Ritorno and @StringaErrore are outputs that the steps after execution read to
                ' set the shared error state.
                .Add("@Ritorno", SqlDbType.Int).Direction = ParameterDirection.Output
                .Add("@StringaErrore", SqlDbType.NVarChar, 4000).Direction = ParameterDirection.Output
                .Add("@SwTestaDirittiEsecuzione", SqlDbType.Bit).Value = SwTestaDirittiEsecuzione
                .Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                .Add("@SIDArea", SqlDbType.UniqueIdentifier).Value = SIDArea
                .Add("@SIDSito", SqlDbType.UniqueIdentifier).Value = SIDSito
                .Add("@SIDBuilding", SqlDbType.UniqueIdentifier).Value = SIDBuilding
                .Add("@SIDPiano", SqlDbType.UniqueIdentifier).Value = SIDPiano
                .Add("@SIDRoom", SqlDbType.UniqueIdentifier).Value = SIDRoom
                .Add("@I_SIDPostazione", SqlDbType.UniqueIdentifier).Value = SIDPostazione
                .Add("@O_SIDPostazione", SqlDbType.UniqueIdentifier).Direction = ParameterDirection.Output
                .Add("@SwPublic", SqlDbType.Bit).Value = SwPublic
                .Add("@SIDTipoPostazione", SqlDbType.UniqueIdentifier).Value = SIDTipoPostazione
                .Add("@MatricolaAziendale", SqlDbType.NVarChar).Value = MatricolaAziendale
                .Add("@Prefisso", SqlDbType.NVarChar).Value = Prefisso
                .Add("@DescrizionePostazione", SqlDbType.NVarChar).Value = DescrizionePostazione
                .Add("@Ruolo", SqlDbType.NVarChar).Value = Ruolo
                .Add("@UtenteDominioAssociato", SqlDbType.VarChar).Value = UtenteDominioAssociato
                .Add("@ImmagineUtente", SqlDbType.VarBinary).Value = ImmagineUtente
                .Add("@Telefono", SqlDbType.VarChar).Value = Telefono
                .Add("@Telefono2", SqlDbType.VarChar).Value = Telefono2
                .Add("@TelefonoMobile", SqlDbType.VarChar).Value = TelefonoMobile
                .Add("@TelefonoFax", SqlDbType.VarChar).Value = TelefonoFax
                .Add("@TelefonoAbitazione", SqlDbType.VarChar).Value = TelefonoAbitazione
                .Add("@TelefonoAbitazione2", SqlDbType.VarChar).Value = TelefonoAbitazione2
                .Add("@EMail", SqlDbType.VarChar).Value = EMail
                .Add("@Dipartimento", SqlDbType.VarChar).Value = Dipartimento
                .Add("@SIDCentroCosto", SqlDbType.UniqueIdentifier).Value = SIDCentroCosto
                .Add("@SIDCentroSubCosto", SqlDbType.UniqueIdentifier).Value = SIDCentroSubCosto
                .Add("@SIDCentroSubSubCosto", SqlDbType.UniqueIdentifier).Value = SIDCentroSubSubCosto
                .Add("@AttivaAssistenza", SqlDbType.Bit).Value = AttivaAssistenza
                .Add("@AttivaAggiornamentoAutomatico", SqlDbType.Bit).Value = AttivaAggiornamentoAutomatico
                .Add("@SIDPostazioneManager", SqlDbType.UniqueIdentifier).Value = SIDPostazioneManager
                .Add("@SIDFornitoreSupporto", SqlDbType.UniqueIdentifier).Value = SIDFornitoreSupporto
                .Add("@SIDContratto", SqlDbType.UniqueIdentifier).Value = SIDContratto
                .Add("@SIDPriorità", SqlDbType.UniqueIdentifier).Value = SIDPriorità
                .Add("@SIDCopertura", SqlDbType.UniqueIdentifier).Value = SIDCopertura
                .Add("@SIDTipoGruppoSupporto1", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto1
                .Add("@SIDTipoGruppoSupporto2", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto2
                .Add("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier).Value = SIDGruppoSupporto
                .Add("@SIDFlag1Postazione", SqlDbType.UniqueIdentifier).Value = SIDFlag1Postazione
                .Add("@NoteFlag1Postazione", SqlDbType.VarChar).Value = NoteFlag1Postazione
                .Add("@SIDFlag2Postazione", SqlDbType.UniqueIdentifier).Value = SIDFlag2Postazione
                .Add("@NoteFlag2Postazione", SqlDbType.VarChar).Value = NoteFlag2Postazione
                .Add("@SIDFlag3Postazione", SqlDbType.UniqueIdentifier).Value = SIDFlag3Postazione
                .Add("@NoteFlag3Postazione", SqlDbType.VarChar).Value = NoteFlag3Postazione
                .Add("@NotePostazione", SqlDbType.VarChar).Value = NotePostazione
                ' A Nothing CustomValues throws here, and the outer Catch turns this into
                ' ErroreFunzione_internal True with the exception message, before anything is sent
                ' to the server.
                .Add("@CustomValues", SqlDbType.Xml).Value = CustomValues.ToString
            End With

            Try
                ' Failures raised by the procedure or the provider during execution are told apart
                ' from procedure result codes by the fixed number 1001.
                ComandoSQL.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
                Return
            End Try

            Try
                ' The output Object is converted implicitly to Integer; if this fails, for example
                ' because the procedure left @Ritorno unset, the code becomes -1.
                NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try
            Try
                ' Whatever text the procedure put in @StringaErrore replaces the current message;
                ' if the value cannot be converted to String, the message becomes empty instead.
                StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try
            ' For example, @Ritorno 7 gives ErroreFunzione_internal False, while 0, -1 or -2 give
            ' True.
            ErroreFunzione_internal = Not NumeroErrore_internal > 0
            ' For -1 and -2 the text kept is the procedure's own @StringaErrore (or empty); any
            ' other code, such as 7 or 0, has its text replaced by the lookup keyed on procedure
            ' name and code.
            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
            End If
        Catch ex As Exception
            ' This catches failures of the existence check, of parameter binding and of the
            ' error-text lookup; NumeroErrore_internal keeps whatever value it held at that
            ' moment.
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        Finally
            ' Closing here covers every path after a successful open, including the early returns
            ' for a missing procedure and for an execution failure.
            ConnessioneSQL.Close()
        End Try

    End Sub

End Class

' Creates a ticket by running the call-creation stored procedure asynchronously, with a time
' limit, and reports the outcome only through the class's shared _internal fields. The path is:
' open a connection, check in sysobjects that the procedure exists, bind the arguments as input
' parameters plus five outputs, start the command, wait, end it, then read the return code and
' outputs. A positive @Ritorno means success and fills AnnoRiferimento_internal and
' NumeroChiamata_internal; anything else sets ErroreFunzione_internal. NumeroErrore_internal
' carries 1001 for execution exceptions and -1002 for a timeout. Callers must read these fields
' after the Sub returns, before another call resets them.
Imports System.Data.SqlClient


Partial Public Class SP35

#Region " Dichiarazioni "

#End Region

#Region " SPChiamataCrea350_ASYNC "

    ''' <summary>
    ''' Each argument goes to the procedure parameter of the same name, except TipoOggetto, which is
    ''' sent as a byte. Nothing is returned: ErroreFunzione_internal, NumeroErrore_internal and
    ''' StringaErrore_internal hold the result.
    ''' </summary>
    Friend Sub SPChiamataCrea350_ASYNC( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal SwTestaDirittiEsecuzione As Boolean, _
        ByVal SIDOrganizzazione As Guid, _
        ByVal SIDTipoChiamata As Guid, _
        ByVal TipoOggetto As TipoOggettoChiamata, _
        ByVal SIDOggetto As Guid, _
        ByVal SIDPostazioneContatto As Guid, _
        ByVal NomeContattoAlternativo As String, _
        ByVal TelefonoContattoAlternativo As String, _
        ByVal EMailContattoAlternativo As String, _
        ByVal IndirizzoContattoAlternativo As String, _
        ByVal NoteContattoAlternativo As String, _
        ByVal SIDTipoProblema1 As Guid, _
        ByVal SIDTipoProblema2 As Guid, _
        ByVal SIDTipoProblema3 As Guid, _
        ByVal TitoloProblema As String, _
        ByVal NoteProblema As String, _
        ByVal SIDFornitoreSupporto As Guid, _
        ByVal SIDContratto As Guid, _
        ByVal SIDCopertura As Guid, _
        ByVal SIDPriorità As Guid, _
        ByVal CodiceChiamataEsterna As String, _
        ByVal DataScadenzaAttività As Date, _
        ByVal SIDTipoGruppoSupporto1 As Guid, _
        ByVal SIDTipoGruppoSupporto2 As Guid, _
        ByVal SIDGruppoSupporto As Guid, _
        ByVal SIDFlag1 As Guid, _
        ByVal NoteFlag1 As String, _
        ByVal SIDFlag2 As Guid, _
        ByVal NoteFlag2 As String, _
        ByVal SIDFlag3 As Guid, _
        ByVal NoteFlag3 As String, _
        ByVal XMLCondivisioni As XElement, _
        ByVal XMLDocumenti As XElement _
    )

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        Dim ErroreConnessione As Boolean
        Dim Risultato As IAsyncResult
        ' Built with the connection timeout. In this method it is used only to wait for the query
        ' and to cancel it.
        Dim FunzioniAsync As New SP(ConnectionTimeOut_internal)

        ' The name is resolved once and used three times: for the existence check, as the command
        ' text, and for the error-description lookup on failure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataCrea).NomeOggetto

        ' Both are reset because they are shared fields, so a value left from an earlier call
        ' would otherwise be taken as this call's result.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from StringaConnessioneAsincrona, which is the one paired
        ' with the BeginExecuteNonQuery / EndExecuteNonQuery calls below.
        Connessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        ' An Open failure only records the message here. NumeroErrore_internal stays 0, and the
        ' Else branch at the end sets the error flag.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreConnessione Then
            ' This Try exists for its Finally. Once the connection is open, it is closed on every
            ' path, including exceptions that nothing inside catches, such as CByte overflow or
            ' ToString on a missing XML element.
            Try

            ' object_id returns NULL for a name that does not exist, so no sysobjects row matches
            ' and the reader comes back empty.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name], so the check looks only in the dbo schema.
            Comando.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader is kept in the shared TabellaSQL_internal field, not a local, and is
                ' closed below before the connection is used again.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal

                    ' HasRows alone decides availability. An empty result is reported with the
                    ' "procedure not available for this version" resource, and
                    ' NumeroErrore_internal stays 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection. A SqlConnection without multiple active result sets allows only
                    ' one open reader.
                    .Close()

                End With

            End If

            If Not ErroreFunzione_internal Then

                Try
                    ' The same Comando variable is reused. The existence-check command is replaced
                    ' by the stored-procedure command.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then

                    ' The return code and the message arrive as declared output parameters, not as
                    ' a ReturnValue. The procedure must therefore declare @Ritorno and
                    ' @StringaErrore as outputs.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The size is set explicitly for an output NVarChar, because no input value
                    ' exists from which SqlClient could infer it. Messages longer than 4000
                    ' characters are truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' These two outputs get no input value. They are read only after a successful
                    ' return code.
                    NomeParametroSQL_internal = "@O_AnnoRiferimento"
                    TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = System.Data.ParameterDirection.Output

                    NomeParametroSQL_internal = "@O_NumeroChiamata"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Direction = System.Data.ParameterDirection.Output

                    'TipoElementoAssociabile --> TipoOggetto
                    NomeParametroSQL_internal = "@TipoOggetto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The enum is narrowed to a byte to match TinyInt. An enum value outside 0 to
                    ' 255 makes CByte throw OverflowException, which leaves the method through the
                    ' Finally.
                    Comando.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

                    NomeParametroSQL_internal = "@SIDOggetto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOggetto

                    NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

                    NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

                    NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

                    NomeParametroSQL_internal = "@EMailContattoAlternativo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo

                    NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

                    NomeParametroSQL_internal = "@NoteContattoAlternativo"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                    NomeParametroSQL_internal = "@TitoloProblema"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TitoloProblema

                    NomeParametroSQL_internal = "@NoteProblema"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteProblema

                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    TipoParametroSQL_internal = System.Data.SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SqlDbType.DateTime covers only dates from 1753 onward, so an earlier Date,
                    ' such as an unset one, is rejected when the command runs.
                    Comando.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    'Flags
                    NomeParametroSQL_internal = "@SIDFlag1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

                    NomeParametroSQL_internal = "@NoteFlag1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag1

                    NomeParametroSQL_internal = "@SIDFlag2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

                    NomeParametroSQL_internal = "@NoteFlag2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag2

                    NomeParametroSQL_internal = "@SIDFlag3"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

                    NomeParametroSQL_internal = "@NoteFlag3"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteFlag3

                    NomeParametroSQL_internal = "@XMLCondivisioni"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Xml
                    ' XElement.ToString sends the element's text as the XML value.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
                    ' after the Finally below has closed the connection.
                    Comando.Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString

                    NomeParametroSQL_internal = "@XMLDocumenti"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Xml
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString

                    Try
                        ' A failure to start is numbered 1001, the same as a failure at
                        ' EndExecuteNonQuery. The number alone does not tell the two stages apart.
                        Risultato = Comando.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        ' When this returns False, the query has not finished within
                        ' AsyncQueryTimeOut_internal, so it is cancelled and the call ends as a
                        ' timeout, -1002. Only a True result reads the outputs.
                        If FunzioniAsync.AttendiRitardoQueryAsincrona(Risultato, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then

                            Try
                                ' EndExecuteNonQuery must run before any output parameter is read.
                                ' Output values are filled in only when the execution completes.
                                Comando.EndExecuteNonQuery(Risultato)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not ErroreFunzione_internal Then

                                Try
                                    ' Value is an Object and is converted implicitly to an
                                    ' integer. A DBNull or non-numeric value throws, and the code
                                    ' becomes -1, which takes the failure branch below.
                                    NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                Try
                                    ' This runs even when the previous read failed, so the
                                    ' procedure's own message overwrites the exception text. If
                                    ' that conversion also fails, for example on DBNull, the
                                    ' message becomes empty.
                                    StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Only a positive code is success. Zero and every negative code
                                ' are failures.
                                If NumeroErrore_internal > 0 Then

                                    ' AnnoRiferimento_internal and NumeroChiamata_internal are
                                    ' assigned only on this branch. Every other path leaves their
                                    ' earlier values untouched.
                                    ErroreFunzione_internal = False


                                    Try
                                        AnnoRiferimento_internal = Comando.Parameters("@O_AnnoRiferimento").Value
                                    Catch ex As Exception
                                        AnnoRiferimento_internal = Nothing
                                    End Try

                                    Try
                                        NumeroChiamata_internal = Comando.Parameters("@O_NumeroChiamata").Value
                                    Catch ex As Exception
                                        NumeroChiamata_internal = Nothing
                                    End Try


                                    ' The procedure's own message is replaced here by a built
                                    ' ticket code. For example, NumeroChiamata 42 and
                                    ' AnnoRiferimento 7 give "<resource text> <call-type
                                    ' code>-42-7.", and a return code of 20 adds the
                                    ' e-mail-failure resource before the full stop.
                                    If NumeroErrore_internal <> 20 Then
                                        ' The call-type code is looked up with the same server,
                                        ' database, timeout, organisation and call type. The
                                        ' lookup runs while this connection is still open.
                                        StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " &
                                            FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" &
                                                NumeroChiamata_internal & "-" & AnnoRiferimento_internal & "."
                                    Else
                                        StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " &
                                            FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata) & "-" &
                                                NumeroChiamata_internal & "-" & AnnoRiferimento_internal & " " & My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                                    End If


                                Else

                                    ErroreFunzione_internal = True

                                    ' Comparisons bind tighter than Not, so this reads as code <>
                                    ' -1 And code <> -2. For -1 and -2, the procedure's own
                                    ' @StringaErrore text is kept. For any other failing code,
                                    ' such as 0 or -5, the text is replaced by the description
                                    ' looked up from the command name and number.
                                    If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If

                                End If

                            End If

                        Else

                            ' The pending execution is cancelled before the Finally closes the
                            ' connection. The result is then reported as the fixed timeout code,
                            ' with no output parameters read.
                            FunzioniAsync.AnnullaQueryAsincrona(Comando, Risultato)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If

                    End If

                End If

            End If

            Finally
                ' Runs only when Open succeeded. If Open failed, control goes to the Else below
                ' and the Close is skipped.
                Connessione.Close()
            End Try

        Else

            ' StringaErrore_internal already holds the Open exception message, and
            ' NumeroErrore_internal keeps the 0 set above.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

End Class

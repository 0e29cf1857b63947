' Creates a support call (ticket) by running a stored procedure on SQL Server, and reports the
' outcome only through shared fields of the partial class, never through a return value. It opens
' a connection and checks in Sysobjects that the procedure named in the schema table exists. It
' then binds every input, plus four output parameters (return code, message, reference year, call
' number), and executes the procedure. A positive return code means the call was created, and the
' code builds a success message from a separate lookup of the call-type code. Any other code, or a
' failure at any earlier step, sets ErroreFunzione_internal and leaves an explanation in
' StringaErrore_internal.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni35

Partial Public Class SP35

    ' Variabili a livello di modulo 

#Region "Chiamata - Routine 3.5.0-"
    ''' <summary>
    ''' Runs the whole creation in one pass: connect, check the procedure exists, bind parameters,
    ''' execute, interpret. Callers read ErroreFunzione_internal, NumeroErrore_internal,
    ''' StringaErrore_internal, AnnoRiferimento_internal and NumeroChiamata_internal afterwards.
    ''' AnnoRiferimento_internal and NumeroChiamata_internal are written only on the success path,
    ''' so after a failure they keep whatever values they held before the call.
    ''' </summary>
    Friend Sub SPChiamataCrea350(ByVal NomeServer As String,
                                 ByVal NomeDataBase As String,
                                 ByVal SwTestaDirittiEsecuzione As Boolean,
                                 ByVal SIDOrganizzazione As Guid,
                                 ByVal SIDTipoChiamata As Guid,
                                 ByVal TipoOggetto As TipoOggettoChiamata,
                                 ByVal SIDOggetto As Guid,
                                 ByVal SIDPostazioneContatto As Guid,
                                 ByVal NomeContattoAlternativo As String,
                                 ByVal TelefonoContattoAlternativo As String,
                                 ByVal EMailContattoAlternativo As String,
                                 ByVal IndirizzoContattoAlternativo As String,
                                 ByVal NoteContattoAlternativo As String,
                                 ByVal SIDTipoProblema1 As Guid,
                                 ByVal SIDTipoProblema2 As Guid,
                                 ByVal SIDTipoProblema3 As Guid,
                                 ByVal TitoloProblema As String,
                                 ByVal NoteProblema As String,
                                 ByVal SIDFornitoreSupporto As Guid,
                                 ByVal SIDContratto As Guid,
                                 ByVal SIDCopertura As Guid,
                                 ByVal SIDPriorità As Guid,
                                 ByVal CodiceChiamataEsterna As String,
                                 ByVal DataScadenzaAttività As Date,
                                 ByVal SIDTipoGruppoSupporto1 As Guid,
                                 ByVal SIDTipoGruppoSupporto2 As Guid,
                                 ByVal SIDGruppoSupporto As Guid,
                                 ByVal SIDFlag1 As Guid,
                                 ByVal NoteFlag1 As String,
                                 ByVal SIDFlag2 As Guid,
                                 ByVal NoteFlag2 As String,
                                 ByVal SIDFlag3 As Guid,
                                 ByVal NoteFlag3 As String,
                                 ByVal XMLCondivisioni As XElement,
                                 ByVal XMLDocumenti As XElement)

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        ' Left False by VB default and set True only when Open fails; it decides whether the
        ' Try/Finally block runs at all.
        Dim ErroreConnessione As Boolean

        ' The procedure name is looked up by its code in the schema table and reused three times:
        ' for the existence check, as the command text, and as the key for the error description
        ' lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataCrea).NomeOggetto

        ' The error state is reset before any work, so a previous call on this instance cannot
        ' leak its outcome into this one; a connection failure leaves NumeroErrore_internal at 0.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string comes from the server and database arguments; an Open failure is
        ' caught just below, and its message becomes the only explanation given to the caller.
        Cn = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Cn.Open()
        Catch e As Exception
            ErroreConnessione = True
            StringaErrore_internal = e.Message
        End Try

        ' Everything after a successful Open sits in Try/Finally, so Cn is closed even when an
        ' exception escapes the inner handlers.
        If Not ErroreConnessione Then
            Try
            ' Controllo che la sottoroutine SQL sia presente nella versione corrente 
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            Cmd = New SqlCommand(StringaSQL_internal, Cn)
            ' The name is sent as a parameter and concatenated inside SQL by the server, not in
            ' the .NET string.
            Cmd.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
            Try
                ' The reader is kept in a shared field and must be closed before Cn runs another
                ' command, since a SqlConnection without MARS allows only one open reader.
                TabellaSQL_internal = Cmd.ExecuteReader
            Catch e As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = e.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Any row means the procedure is present; otherwise the resource message
                    ' reports it as unavailable for this database version, and execution is
                    ' skipped.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' The procedure is called by name with CommandType.StoredProcedure, so
                    ' parameters below are matched by name and the order of the Add calls does not
                    ' matter to the server.
                    Cmd = New SqlCommand(NomeComando_internal, Cn)
                    Cmd.CommandType = CommandType.StoredProcedure
                Catch e As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = e.Message
                End Try
            End If

            If Not ErroreFunzione_internal Then
                With Cmd

                    ' The procedure's result code comes back in @Ritorno; it is read after
                    ' execution and decides success (positive) or failure (zero or negative).
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' refuses to execute; 4000 is the NVarChar maximum outside MAX.
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' .Parameters(name) returns the same object just stored in
                    ' ParametroSQL_internal, so each value lands on the parameter just added.
                    .Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    'SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    'SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    'O_AnnoRiferimento
                    NomeParametroSQL_internal = "@O_AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Output-only: the procedure fills in the reference year of the new call, read
                    ' back after execution together with the call number.
                    .Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    'O_NumeroChiamata
                    NomeParametroSQL_internal = "@O_NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Output-only: the progressive call number assigned by the procedure, the
                    ' middle part of the code shown to the user.
                    .Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
                    'TipoOggetto
                    NomeParametroSQL_internal = "@TipoOggetto"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ' The enum value is sent as TinyInt, so it must fit in one byte.
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' CByte throws OverflowException for a value outside 0–255, and this
                    ' assignment is outside any Catch.
                    .Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)
                    'SIDOggetto
                    NomeParametroSQL_internal = "@SIDOggetto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDOggetto
                    'SIDPostazioneContatto
                    NomeParametroSQL_internal = "@SIDPostazioneContatto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto
                    'NomeContattoAlternativo
                    NomeParametroSQL_internal = "@NomeContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

                    'TelefonoContattoAlternativo
                    NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
                    ' Phone and e-mail go as VarChar (non-Unicode) while the other texts are
                    ' NVarChar; with no Size set, SqlClient infers the length from each value.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo
                    'EMailContattoAlternativo
                    NomeParametroSQL_internal = "@EMailContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo
                    'IndirizzoContattoAlternativo
                    NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo
                    'NoteContattoAlternativo
                    NomeParametroSQL_internal = "@NoteContattoAlternativo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

                    'SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    'SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    'SIDTipoProblema3
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    'TitoloProblema
                    NomeParametroSQL_internal = "@TitoloProblema"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = TitoloProblema
                    'NoteProblema
                    NomeParametroSQL_internal = "@NoteProblema"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = NoteProblema

                    'SIDFornitoreSupporto
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
                    'SIDContratto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDContratto
                    'SIDCopertura
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDCopertura
                    'SIDPriorità
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDPriorità
                    'CodiceChiamataEsterna
                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
                    'DataScadenzaAttività
                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    ' SqlDbType.DateTime covers a narrower range than the .NET Date type, so an
                    ' unset Date (Date.MinValue) fails when the command runs, not here. That
                    ' failure is then reported through the 1001 path.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

                    'SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    'SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    'SIDGruppoSupporto
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    'SIDFlag1
                    NomeParametroSQL_internal = "@SIDFlag1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDFlag1
                    'NoteFlag1
                    NomeParametroSQL_internal = "@NoteFlag1"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = NoteFlag1
                    'SIDFlag2
                    NomeParametroSQL_internal = "@SIDFlag2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDFlag2
                    'NoteFlag2
                    NomeParametroSQL_internal = "@NoteFlag2"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = NoteFlag2
                    'SIDFlag3
                    NomeParametroSQL_internal = "@SIDFlag3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = SIDFlag3
                    'NoteFlag3
                    NomeParametroSQL_internal = "@NoteFlag3"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = NoteFlag3

                    'XMLCondivisioni
                    NomeParametroSQL_internal = "@XMLCondivisioni"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ' The XElement is serialised to text and the server parses it as xml;
                    ' malformed content surfaces only at execution.
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' ToString runs outside any Catch, so a Nothing XElement throws out of this
                    ' method instead of being reported through the error fields; the Finally below
                    ' still closes the connection.
                    .Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString
                    'XMLDocumenti
                    NomeParametroSQL_internal = "@XMLDocumenti"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ParametroSQL_internal = .Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    .Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString

                    ' Only execution failures are tagged with 1001, together with a resource hint
                    ' that timeouts may come from the mail server not being reachable from the
                    ' database.
                    Try
                        .ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = e.Message & " " & My.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix
                    End Try

                    If Not ErroreFunzione_internal Then

                        Try
                            ' Value is an Object converted implicitly to Integer; a DBNull or
                            ' non-numeric value throws, which the code reports as -1 with the
                            ' exception text.
                            NumeroErrore_internal = .Parameters("@Ritorno").Value
                        Catch e As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = e.Message
                        End Try

                        Try
                            ' The procedure's own message replaces whatever the previous step
                            ' wrote; if it cannot be read (for example DBNull), the message
                            ' becomes empty.
                            StringaErrore_internal = .Parameters("@StringaErrore").Value
                        Catch e As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Worked cases: @Ritorno 1 gives plain success; 20 gives success with an
                        ' e-mail warning; 0 or any negative code is a failure.
                        If NumeroErrore_internal > 0 Then

                            ' A positive code is success even though NumeroErrore_internal keeps
                            ' the nonzero value, so callers must test ErroreFunzione_internal, not
                            ' the number.
                            ErroreFunzione_internal = False

                            Try
                                ' A year or number that cannot be read falls back to 0, and the
                                ' message is still built with that 0.
                                AnnoRiferimento_internal = .Parameters("@O_AnnoRiferimento").Value
                            Catch e As Exception
                                AnnoRiferimento_internal = 0
                            End Try

                            Try
                                NumeroChiamata_internal = .Parameters("@O_NumeroChiamata").Value
                            Catch e As Exception
                                NumeroChiamata_internal = 0
                            End Try

                            ' Code 20 means the call was created but at least one e-mail send
                            ' failed. Both branches build text of the form code-number-year, where
                            ' the code comes from the call-type lookup.
                            If Not NumeroErrore_internal = 20 Then

                                StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice _
                                    & " " _
                                    & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                                           SIDOrganizzazione, SIDTipoChiamata) _
                                    & "-" & NumeroChiamata_internal _
                                    & "-" & AnnoRiferimento_internal & "."
                            Else
                                StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice _
                                    & " " _
                                    & LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                                                                           SIDOrganizzazione, SIDTipoChiamata) _
                                    & "-" & NumeroChiamata_internal _
                                    & "-" & AnnoRiferimento_internal & " " & My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                            End If
                        Else
                            ' Every non-positive code marks failure. For -1 (return code
                            ' unreadable) and -2, the message already present is kept. For other
                            ' codes, the description looked up by procedure name and code replaces
                            ' the procedure's text.
                            ErroreFunzione_internal = True
                            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                            End If
                        End If

                    End If

                End With

            End If

            Finally
                ' Closing here runs on both normal and exceptional exit, after the ticket-code
                ' lookup has finished.
                Cn.Close()
            End Try
        Else
            ' Open failed, so only the exception message explains the error; NumeroErrore_internal
            ' stays 0 and the output fields are untouched.
            ErroreFunzione_internal = True
        End If

    End Sub
#End Region

End Class

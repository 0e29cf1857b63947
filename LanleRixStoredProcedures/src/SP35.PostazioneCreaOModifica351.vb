' Runs one stored procedure, named by the schema entry for
' CodiceOggetto35.SPPostazioneCreaOModifica, against the server and database the caller names, and
' passes the postazione's location SIDs, contact strings, support settings, flags, notes, expiry
' date and custom XML as typed parameters. The steps run in a fixed order: open the connection,
' confirm in sysobjects that the procedure exists, bind the parameters, execute, then read
' @StringaErrore, @Ritorno and @O_SIDPostazione. Nothing is returned. The outcome is left in the
' SP35 fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which the
' next call resets.
Imports System.Data.SqlClient
Imports System.Xml

Partial Public Class SP35


    ''' <summary>
    ''' No parameter is Optional, so the caller must supply every value, Guid and Date included. The
    ''' Boolean SwTestaDirittiEsecuzione is forwarded as a Bit, so the procedure always receives it
    ''' explicitly and never falls back to its own default. A caller learns the outcome only from
    ''' the SP35 fields set in the body.
    ''' </summary>
    Friend Overloads Sub SPPostazioneCreaOModifica351(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                    ByVal SIDArea As System.Guid, _
                                                    ByVal SIDSito As System.Guid, _
                                                    ByVal SIDBuilding As System.Guid, _
                                                    ByVal SIDPiano As System.Guid, _
                                                    ByVal SIDRoom As System.Guid, _
                                                    ByVal SIDPostazione As System.Guid, _
                                                    ByVal SwPublic As Boolean, _
                                                    ByVal SIDTipoPostazione As System.Guid, _
                                                    ByVal MatricolaAziendale As String, _
                                                    ByVal Prefisso As String, _
                                                    ByVal DescrizionePostazione As String, _
                                                    ByVal Ruolo As String, _
                                                    ByVal SwPostazionePredefinita As Boolean, _
                                                    ByVal UtenteDominioAssociato As String, _
                                                    ByVal ImmagineUtente() As Byte, _
                                                    ByVal Telefono As String, _
                                                    ByVal Telefono2 As String, _
                                                    ByVal TelefonoMobile As String, _
                                                    ByVal TelefonoFax As String, _
                                                    ByVal TelefonoAbitazione As String, _
                                                    ByVal TelefonoAbitazione2 As String, _
                                                    ByVal EMail As String, _
                                                    ByVal SIP As String, _
                                                    ByVal Dipartimento As String, _
                                                    ByVal SIDCentroCosto As System.Guid, _
                                                    ByVal SIDCentroSubCosto As System.Guid, _
                                                    ByVal SIDCentroSubSubCosto As System.Guid, _
                                                    ByVal AttivaAssistenza As Boolean, _
                                                    ByVal AttivaAggiornamentoAutomatico As Boolean, _
                                                    ByVal SIDPostazioneManager As System.Guid, _
                                                    ByVal SIDFornitoreSupporto As System.Guid, _
                                                    ByVal SIDContratto As System.Guid, _
                                                    ByVal SIDPriorità As System.Guid, _
                                                    ByVal SIDCopertura As System.Guid, _
                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                    ByVal SIDGruppoSupporto As System.Guid, _
                                                    ByVal SIDFlag1Postazione As System.Guid, _
                                                    ByVal NoteFlag1Postazione As String, _
                                                    ByVal SIDFlag2Postazione As System.Guid, _
                                                    ByVal NoteFlag2Postazione As String, _
                                                    ByVal SIDFlag3Postazione As System.Guid, _
                                                    ByVal NoteFlag3Postazione As String, _
                                                    ByVal NotePostazione As String, _
                                                    ByVal DataScadenzaElemento As Date, _
                                                    ByVal CustomValues As XElement)


        'Parametri di Input
        '@SwTestaDirittiEsecuzione: se settato ad TRUE, prima di eseguire l'azione richiesta verifica che ci siano i permessi di eseguirla (Parametro opzionale, assume il valore FALSE se non presente)
        '@SIDOrganizzazione: SID dell'organizzazione che ha proposto la configurazione
        '@SIDArea: SID dell'area in cui è presente la postazione
        '@SIDSito: SID del sito in cui è presente la postazione
        '@SIDBuilding: SID del Building in cui è presente la postazione 
        '@SIDPiano: SID del piano in cui è presente la postazione 
        '@SIDRoom: SID della room in cui è presente la postazione 
        '@I_SIDPostazione: SID della postazione da modificare (Obbligatorio)
        '@SwPublic
        '@SIDTipoPostazione
        '@MatricolaAziendale
        '@Prefisso
        '@DescrizionePostazione
        '@Ruolo
        '@SwPostazionePredefinita
        '@UtenteDominioAssociato
        '@ImmagineUtente
        '@Telefono
        '@Telefono2
        '@TelefonoMobile
        '@TelefonoFax
        '@TelefonoAbitazione
        '@TelefonoAbitazione2
        '@EMail
        '@SIP
        '@Dipartimento
        '@SIDCentroCosto
        '@SIDCentroSubCosto
        '@SIDCentroSubSubCosto
        '@AttivaAssistenza
        '@AttivaAggiornamentoAutomatico
        '@SIDPostazioneManager
        '@SIDFornitoreSupporto
        '@SIDContratto
        '@SIDPriorità
        '@SIDCopertura
        '@SIDTipoGruppoSupporto1
        '@SIDTipoGruppoSupporto2
        '@SIDGruppoSupporto
        '@SIDFlag1Postazione
        '@NoteFlag1Postazione
        '@SIDFlag2Postazione
        '@NoteFlag2Postazione
        '@SIDFlag3Postazione
        '@NoteFlag3Postazione
        '@NotePostazione: note relative alla postazione
        '@DataScadenzaElemento: data di scadenza dell'elemento
        '@CustomValues: variabili da vaorizzare (Obbligatorio)

        '---Parametri di Output
        '@O_SIDPostazione: SID della postazione creata/modificata
        '@Ritorno: 0=errore/ 1=tutto OK 
        '@StringaErrore: Contiene l'eventuale messaggio di errore restituito dalla SQL o dal motore 

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPostazioneCreaOModifica).NomeOggetto
        ' Resets the state an earlier call on this instance may have left, so each stage below
        ' starts from "no error". StringaErrore_internal is not cleared here because every branch
        ' that follows assigns it before the method ends.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        ' StringaConnessione builds the connection string from the two names. The connection is
        ' only created here; it is opened inside the Try below, so an unreachable server or an
        ' unknown database sets a flag instead of throwing out of the method.
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' Defaults to False and turns True only when Open throws. It then decides between running
        ' every later stage and going straight to the bare error at the end.
        Dim ErroreConnessione As Boolean

        Try
            ' Open is the first step that contacts the server, so network, login and database-name
            ' problems all surface at this point.
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' NumeroErrore_internal stays 0 on this path. A connection failure can therefore be
            ' told apart from an execution failure, which uses 1001, only by combining the flag,
            ' the number and the message.
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreConnessione = False Then

            ' Existence check. object_id returns NULL when no object by that name exists in dbo,
            ' so the query yields no rows and the call stops before any parameter is built.
            StringaSQL_internal = "Select * from Sysobjects"
            ' The name placed inside the bracketed dbo-qualified literal comes from the schema
            ' entry read above, not from the caller's arguments.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                ' The reader is kept in the field TabellaSQL_internal. It must be closed before
                ' the same connection runs the procedure, because an open reader blocks further
                ' commands on that connection unless the connection string enables multiple active
                ' result sets.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ' A failure here also leaves NumeroErrore_internal at 0, with only the exception
                ' text to explain it.
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only whether a row exists matters; no column of sysobjects is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A database without this procedure lands here. The flag is set with the
                        ' resource text, NumeroErrore_internal stays 0, and the connection is
                        ' still closed further down.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed in both branches, so the connection is free for the stored-procedure
                    ' command that follows.
                    .Close()
                End With
            End If

            ' Each stage tests the flag left by the stage before it. A failure at any point skips
            ' every later stage but still reaches the Close of the opened connection.
            If ErroreFunzione_internal = False Then
                Try
                    ' This replaces the existence-check command. With CommandType.StoredProcedure,
                    ' SqlClient calls the procedure by name and binds parameters by name, so the
                    ' Add calls below need not follow the procedure's declaration order, but each
                    ' name must match it exactly.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try
                If ErroreFunzione_internal = False Then
                    'Impostazione Parametri Output
                    NomeParametroSQL_internal = "@Ritorno"
                    ' After execution, @Ritorno carries the status code. A positive value means
                    ' success and zero or negative means failure. The values -1 and -2 keep the
                    ' current message, while every other value has it replaced by a looked-up
                    ' description.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size. 4000 caps the
                    ' message the procedure can return at 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' The three scratch fields NomeParametroSQL_internal,
                    ' TipoParametroSQL_internal and ParametroSQL_internal are overwritten by every
                    ' block, so afterwards they describe only the last parameter added. Setting
                    ' Value through Parameters(name) reaches the same SqlParameter that Add just
                    ' returned.
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Guid is a value type, so unlike the string parameters these SIDs can never
                    ' arrive as Nothing and are always sent with a value.
                    ParametroSQL_internal.Value = SIDOrganizzazione

                    'SIDArea
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDArea

                    'SIDSito
                    NomeParametroSQL_internal = "@SIDSito"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDSito

                    'SIDBuilding
                    NomeParametroSQL_internal = "@SIDBuilding"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDBuilding

                    'SIDPiano
                    NomeParametroSQL_internal = "@SIDPiano"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDPiano

                    'SIDRoom
                    NomeParametroSQL_internal = "@SIDRoom"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDRoom

                    'SIDPostazione
                    NomeParametroSQL_internal = "@I_SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input is already the default direction. The SID goes in under
                    ' @I_SIDPostazione, and the procedure's own result comes back in the separate
                    ' @O_SIDPostazione, so an input value is never mistaken for the output.
                    ParametroSQL_internal.Direction = ParameterDirection.Input
                    ParametroSQL_internal.Value = SIDPostazione

                    NomeParametroSQL_internal = "@O_SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A uniqueidentifier output needs no Size. After execution it holds DBNull if
                    ' the procedure leaves it NULL, which the read near the end has to handle.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Bit parameters take the Boolean directly, with True sent as 1 and False as
                    ' 0.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    'SIDTipoPostazione
                    NomeParametroSQL_internal = "@SIDTipoPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDTipoPostazione

                    'MatricolaAziendale
                    NomeParametroSQL_internal = "@MatricolaAziendale"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' String parameters get no Size, so SqlClient infers it from each value's
                    ' length. A Nothing string leaves Value null, and SqlClient then treats the
                    ' parameter as not supplied, so the procedure uses its declared default or
                    ' rejects the call. An empty string, by contrast, is sent as an empty value.
                    ParametroSQL_internal.Value = MatricolaAziendale

                    'Prefisso
                    NomeParametroSQL_internal = "@Prefisso"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Prefisso

                    'DescrizionePostazione
                    NomeParametroSQL_internal = "@DescrizionePostazione"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = DescrizionePostazione

                    'Ruolo
                    NomeParametroSQL_internal = "@Ruolo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Ruolo

                    'SwPostazionePredefinita
                    NomeParametroSQL_internal = "@SwPostazionePredefinita"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' This Bit is set through the returned parameter rather than by name lookup;
                    ' both paths reach the same object.
                    ParametroSQL_internal.Value = SwPostazionePredefinita

                    'UtenteDominioAssociato
                    NomeParametroSQL_internal = "@UtenteDominioAssociato"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' From here on the string parameters are VarChar, not NVarChar, so their text
                    ' travels as non-Unicode and is subject to the server's code page.
                    ParametroSQL_internal.Value = UtenteDominioAssociato

                    'ImmagineUtente
                    NomeParametroSQL_internal = "@ImmagineUtente"
                    TipoParametroSQL_internal = SqlDbType.VarBinary
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The VarBinary size is taken from the array length. An empty array sends zero
                    ' bytes, while Nothing leaves the parameter unsupplied, as with the strings.
                    ParametroSQL_internal.Value = ImmagineUtente

                    'Telefono
                    NomeParametroSQL_internal = "@Telefono"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The contact fields share the same rules: inferred size, empty string sent as
                    ' empty, and Nothing not sent at all.
                    ParametroSQL_internal.Value = Telefono

                    'Telefono2
                    NomeParametroSQL_internal = "@Telefono2"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Telefono2

                    'TelefonoMobile
                    NomeParametroSQL_internal = "@TelefonoMobile"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = TelefonoMobile

                    'TelefonoFax
                    NomeParametroSQL_internal = "@TelefonoFax"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = TelefonoFax

                    'TelefonoAbitazione
                    NomeParametroSQL_internal = "@TelefonoAbitazione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = TelefonoAbitazione

                    'TelefonoAbitazione2
                    NomeParametroSQL_internal = "@TelefonoAbitazione2"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = TelefonoAbitazione2

                    'EMail
                    NomeParametroSQL_internal = "@EMail"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = EMail

                    'SIP
                    NomeParametroSQL_internal = "@SIP"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIP

                    'Dipartimento
                    NomeParametroSQL_internal = "@Dipartimento"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Dipartimento

                    'SIDCentroCosto
                    NomeParametroSQL_internal = "@SIDCentroCosto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The three cost-centre levels are sent as three independent SIDs. This method
                    ' does not relate them to one another.
                    ParametroSQL_internal.Value = SIDCentroCosto

                    'SIDCentroSubCosto
                    NomeParametroSQL_internal = "@SIDCentroSubCosto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDCentroSubCosto

                    'SIDCentroSubSubCosto
                    NomeParametroSQL_internal = "@SIDCentroSubSubCosto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDCentroSubSubCosto

                    'AttivaAssistenza
                    NomeParametroSQL_internal = "@AttivaAssistenza"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AttivaAssistenza

                    'AttivaAggiornamentoAutomatico
                    NomeParametroSQL_internal = "@AttivaAggiornamentoAutomatico"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' As with the other Booleans, False is sent as 0 rather than omitted, so the
                    ' procedure always receives an explicit value.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AttivaAggiornamentoAutomatico

                    'SIDPostazioneManager
                    NomeParametroSQL_internal = "@SIDPostazioneManager"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDPostazioneManager

                    'SIDFornitoreSupporto
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFornitoreSupporto

                    'SIDContratto
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDContratto

                    'SIDPriorità
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The parameter name contains an accented character, so the procedure's
                    ' declaration must spell it identically for name binding to succeed.
                    ParametroSQL_internal.Value = SIDPriorità

                    'SIDCopertura
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDCopertura

                    'SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDTipoGruppoSupporto1

                    'SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDTipoGruppoSupporto2

                    'SIDGruppoSupporto
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDGruppoSupporto


                    'SIDFlag1Postazione
                    NomeParametroSQL_internal = "@SIDFlag1Postazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each of the three flag slots pairs a SID with a VarChar note. The pairs are
                    ' bound independently, so a note can be null while its SID is set, and the
                    ' reverse.
                    ParametroSQL_internal.Value = SIDFlag1Postazione

                    'NoteFlag1Postazione
                    NomeParametroSQL_internal = "@NoteFlag1Postazione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NoteFlag1Postazione

                    'SIDFlag2Postazione
                    NomeParametroSQL_internal = "@SIDFlag2Postazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFlag2Postazione

                    'NoteFlag2Postazione
                    NomeParametroSQL_internal = "@NoteFlag2Postazione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NoteFlag2Postazione

                    'SIDFlag3Postazione
                    NomeParametroSQL_internal = "@SIDFlag3Postazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFlag3Postazione

                    'NoteFlag3Postazione
                    NomeParametroSQL_internal = "@NoteFlag3Postazione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NoteFlag3Postazione

                    'NotePostazione
                    NomeParametroSQL_internal = "@NotePostazione"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NotePostazione

                    'DataScadenzaElemento
                    NomeParametroSQL_internal = "@DataScadenzaElemento"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SqlDbType.DateTime has a narrower range than the .NET Date. An unset
                    ' Date.MinValue falls below it, so the command fails when it runs and ends up
                    ' in the 1001 branch below.
                    ParametroSQL_internal.Value = DataScadenzaElemento

                    'CustomValues
                    NomeParametroSQL_internal = "@CustomValues"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ' SqlDbType.Xml accepts the string form, and the server parses the text as XML
                    ' during execution, so malformed content also surfaces as an execution
                    ' failure.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The XML goes as the element's text from XElement.ToString. The header marks
                    ' CustomValues as required; a Nothing element leaves the parameter unsupplied.
                    If CustomValues IsNot Nothing Then
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CustomValues.ToString
                    End If

                    Try
                        ' Any exception raised here, whether from the server, the connection or a
                        ' parameter conversion, is caught. In that case none of the outputs are
                        ' read and no description lookup happens.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is a fixed client-side code. Although it is positive, the
                        ' output-reading block that follows is skipped, so the sign test there
                        ' never turns it into success.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' This message is provisional. Unless @Ritorno turns out to be -1 or
                            ' -2, the lookup at the end replaces it.
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' A failed @Ritorno read below replaces the message read above. If
                        ' @StringaErrore comes back as DBNull, its conversion to String throws and
                        ' the message becomes empty.
                        Try
                            ' Converts the Int output to Integer. A DBNull, which occurs when the
                            ' procedure never set @Ritorno, throws here. That yields -1, so the
                            ' call counts as failed and the exception text is kept as the message.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            SIDPostazione = ComandoSQL.Parameters("@O_SIDPostazione").Value
                        Catch ex As Exception
                            ' A DBNull output cannot convert to Guid, so the fallback
                            ' GUID_NULLO_internal is used instead.
                            SIDPostazione = GUID_NULLO_internal
                        End Try
                        ' For example, @Ritorno = 1 gives success, while 0, -1 or -2 give failure.
                        ' The flag was False on entry to this block, so this test is what turns an
                        ' error the procedure reports into ErroreFunzione_internal = True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' The values -1 and -2 keep the text already present: the procedure's
                        ' message, or the exception text when @Ritorno could not be read. Every
                        ' other value, success included, is replaced by the description for this
                        ' procedure name and number. For example, 1 yields the text for code 1 and
                        ' 0 yields the text for code 0.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If
            ' Reached on every path where Open succeeded, whether the procedure was missing,
            ' failed or completed.
            ConnessioneSQL.Close()

        Else
            ' On a connection failure, the Open exception message is kept, NumeroErrore_internal
            ' remains 0, and no description lookup is applied.
            ErroreFunzione_internal = True
        End If

    End Sub

End Class

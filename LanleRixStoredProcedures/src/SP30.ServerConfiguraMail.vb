' Wraps two database stored procedures, each in two variants. One creates or modifies an
' organization with its default contract, priority and coverage descriptions. The other stores
' SMTP mail settings. Every method takes the same path: it opens a SqlConnection from the server
' and database names, confirms through Sysobjects that the procedure exists, builds a
' stored-procedure command with @Ritorno and @StringaErrore output parameters plus the inputs,
' executes it and turns the return code into a message. Nothing is returned; the outcome is left
' in the shared class members ErroreFunzione, NumeroErrore and StringaErrore, and the methods
' ending in 302 and 300 map codes with a local Select Case over resource strings while those
' ending in 303 use FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient
Imports DMSOneFramework
Imports DMSOneFramework.SPCommon.DMSException
Imports DMSOneFramework.TipiDatiCliente30

Partial Public Class SP30

#Region "Dichiarazioni"

    'Variabili Stored

    'Variabili per le query

#End Region '"Dichiarazioni"

    ''' <summary>
    ''' Creates or modifies an organization through the procedure registered under
    ''' CodiceOggetto30.SPOrganizzazioneCreaOModifica, mapping its return code to a localized
    ''' message itself. On exit ErroreFunzione is False only when the procedure returned a positive
    ''' code. NumeroErrore holds that code, or 1001 when execution threw, or 0 when the connection,
    ''' existence check or command creation failed.
    ''' </summary>
    Friend Sub SPOrganizzazioneCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal DescrizioneOrganizzazione As String, ByVal DescrizioneContrattoPredefinito As String, ByVal DescrizionePrioritàPredefinita As String, ByVal DescrizioneCoperturaPredefinita As String)
        Dim ConnessioneSQL As SqlConnection
        Dim ErroreConnessione As Boolean

#Region "Definizione delle variabili"

        ' The procedure name comes from the schema lookup, so the same name is used for the
        ' existence check, as the command text and in the fallback error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneCreaOModifica).NomeOggetto
        ' Resetting the shared status members first stops a previous call's outcome from leaking
        ' into this one, since every later step is gated on ErroreFunzione.
        ErroreFunzione = False
        NumeroErrore = 0

#End Region '"Definizione delle variabili"

#Region "Connessione al database"

        ' If opening fails, the failure is caught rather than thrown; ErroreConnessione then skips
        ' all database work and StringaErrore keeps the exception text.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        If ErroreConnessione = False Then

#End Region '"Connessione al database"

            ' object_id resolves the bracketed name to an id, so this query returns a row only if
            ' the procedure is present in the connected database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Dim m_comand As New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema;
            ' passing it as a parameter keeps the query text itself fixed.
            m_comand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = m_comand.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione = True
                StringaErrore = Ex.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL
                    ' No row means the database lacks the procedure. This is reported as not
                    ' available for this version, and the call stops before the command is built.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection can run the stored
                    ' procedure, because SqlClient allows only one open reader per connection
                    ' unless multiple active result sets are enabled.
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then

#Region "Creazione del comando"

                'Creazione Comando
                Try
                    ' m_comand is reused: the lookup command is replaced by one whose text is only
                    ' the procedure name, run as CommandType.StoredProcedure.
                    m_comand = New SqlCommand(NomeComando, ConnessioneSQL)
                    m_comand.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione = True
                    StringaErrore = Ex.Message
                End Try

#End Region '"Creazione del comando"


                If ErroreFunzione = False Then

#Region "Definizione e aggiunta dei parametri"

                    'Creazione parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is an output parameter, not a ReturnValue, so the procedure must
                    ' declare a parameter with this name and set it.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro stringaerrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output NVarChar needs an explicit Size; 4000 lets the procedure hand back
                    ' up to 4000 characters of message text.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A Guid maps directly onto UniqueIdentifier. Return codes 1 and 2 below tell
                    ' a creation apart from a modification.
                    ParametroSQL.Value = SIDOrganizzazione

                    'Creazione parametro per la DescrizioneOrganizzazione
                    NomeParametroSQL = "@DescrizioneOrganizzazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The VarChar inputs get no Size, so SqlClient sizes each one from the length
                    ' of its value.
                    ParametroSQL.Value = DescrizioneOrganizzazione

                    'Creazione parametro per la DescrizioneContrattoPredefinito
                    NomeParametroSQL = "@DescrizioneContrattoPredefinito"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneContrattoPredefinito

                    'Creazione parametro per la DescrizionePrioritàPredefinita
                    NomeParametroSQL = "@DescrizionePrioritàPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizionePrioritàPredefinita

                    'Creazione parametro per la DescrizioneCoperturaPredefinita
                    NomeParametroSQL = "@DescrizioneCoperturaPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneCoperturaPredefinita


#End Region '"Definizione e aggiunta dei parametri"

#Region "Esecuzione del comando"

                    Try
                        ' ExecuteNonQuery is enough because only the output parameters are read.
                        ' Any exception is recorded as NumeroErrore 1001 with its text, and the
                        ' result checks below are skipped.
                        m_comand.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Ex.Message
                    End Try

#End Region '"Esecuzione del comando"

#Region "Controllo errori"

                    If ErroreFunzione = False Then
                        ' Output values are read only after a successful execution; @Ritorno
                        ' becomes NumeroErrore.
                        NumeroErrore = CInt(m_comand.Parameters("@Ritorno").Value)
                        Try
                            ' The procedure's own text becomes the default message. The cast is
                            ' guarded so that a value that cannot convert leaves an empty string
                            ' instead of raising an exception.
                            StringaErrore = CStr(m_comand.Parameters("@StringaErrore").Value)
                        Catch Ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Success depends only on the sign of the code: any positive return is
                        ' success, and zero or any negative code is failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 have empty branches, so StringaErrore keeps the
                        ' procedure's text for them; every other code replaces it with a resource
                        ' string. Example: a return of -5 gives ErroreFunzione True and the
                        ' organization-not-present message, while a return of 2 gives False and
                        ' the modified message.
                        Select Case NumeroErrore
                            Case -2
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case 2
                                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Unlisted codes, including 0 and positive codes other than 1 and 2,
                            ' get the unspecified-error text followed by the procedure name and
                            ' code, for example " (name [7])". A return of 7 still leaves
                            ' ErroreFunzione False.
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

#End Region '"Controllo errori"

                End If

            End If

            ' The connection is closed only on the path where it was opened.
            ConnessioneSQL.Close()

        Else
            ' Only a failed open reaches here. NumeroErrore stays 0 and StringaErrore holds the
            ' connection exception message.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the same procedure as SPOrganizzazioneCreaOModifica302, with the same steps and status
    ''' contract. The only difference is that the final message comes from
    ''' FunzioniComuni30.StringaDescrizioneErrore30 instead of a local list of resource strings.
    ''' </summary>
    Friend Sub SPOrganizzazioneCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal DescrizioneOrganizzazione As String, ByVal DescrizioneContrattoPredefinito As String, ByVal DescrizionePrioritàPredefinita As String, ByVal DescrizioneCoperturaPredefinita As String)
        Dim ConnessioneSQL As SqlConnection
        Dim ErroreConnessione As Boolean

        ' This is the same schema entry as in the 302 variant, so both methods target one
        ' procedure and differ only in how they describe the result.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        If ErroreConnessione = False Then

            ' As in the 302 variant, the lookup returns a row only when [dbo].[procedure] exists;
            ' otherwise the not-available message is set.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Dim m_comand As New SqlCommand(StringaSQL, ConnessioneSQL)
            m_comand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = m_comand.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione = True
                StringaErrore = Ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call that follows.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Creazione Comando
                Try
                    ' The lookup command is replaced by the stored-procedure command. A failure
                    ' while building it stops the method before any parameters are added.
                    m_comand = New SqlCommand(NomeComando, ConnessioneSQL)
                    m_comand.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione = True
                    StringaErrore = Ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Creazione parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' The output pair @Ritorno/@StringaErrore must match what the procedure
                    ' declares. The inputs that follow use the same names and types as in the 302
                    ' variant.
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro stringaerrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SIDOrganizzazione

                    'Creazione parametro per la DescrizioneOrganizzazione
                    NomeParametroSQL = "@DescrizioneOrganizzazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneOrganizzazione

                    'Creazione parametro per la DescrizioneContrattoPredefinito
                    NomeParametroSQL = "@DescrizioneContrattoPredefinito"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneContrattoPredefinito

                    'Creazione parametro per la DescrizionePrioritàPredefinita
                    NomeParametroSQL = "@DescrizionePrioritàPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizionePrioritàPredefinita

                    'Creazione parametro per la DescrizioneCoperturaPredefinita
                    NomeParametroSQL = "@DescrizioneCoperturaPredefinita"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = DescrizioneCoperturaPredefinita

                    Try
                        ' An exception here sets NumeroErrore to 1001 with the exception text and
                        ' bypasses the description lookup below.
                        m_comand.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(m_comand.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(m_comand.Parameters("@StringaErrore").Value)
                        Catch Ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Positive codes mean success and zero or negative codes mean failure, as
                        ' in the 302 variant.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own text. Every other code,
                        ' successes included, is cast to CodiciErrore30 and described by the
                        ' shared helper together with the procedure name. Example: a return of 1
                        ' sets ErroreFunzione False and replaces the procedure's text with the
                        ' helper's description for code 1.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' This line is reached only when the connection opened.
            ConnessioneSQL.Close()

        Else
            ' Only a failed connection reaches here; StringaErrore already holds its exception
            ' message.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Saves SMTP settings (server, port, user, password, sender address and display name, log
    ''' retention in days) through the procedure registered as
    ''' CodiceOggetto30.SPServerConfiguraMail. It follows the same open, check, execute and map
    ''' steps as the organization methods, but its local mapping gives specific messages only to
    ''' codes 1 and -3.
    ''' </summary>
    Friend Sub SPServerConfiguraMail300(ByVal Server As String, ByVal DataBase As String, ByVal SMTPServer As String, ByVal SMTPPort As Short, ByVal SMTPUser As String, ByVal SMTPPassword As String, ByVal SMTPInviaDaIndirizzo As String, ByVal SMTPInviaDaDisplayAs As String, ByVal SMTPGiorniDurataLog As Short)
        Dim ConnessioneSQL As SqlConnection
        Dim ErroreConnessione As Boolean

#Region "Definizione delle variabili"

        ' NomeComando is overwritten on every call, so the name in the fallback message is always
        ' this procedure's.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServerConfiguraMail).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

#End Region '"Definizione delle variabili"

#Region "Connessione al database"

        ' A connection string is built from the server and database names. If the open fails, the
        ' exception text stays in StringaErrore and control skips to the final Else.
        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        If ErroreConnessione = False Then

#End Region '"Connessione al database"

            ' The existence check works through object_id. An absent procedure yields the
            ' not-available-for-this-version message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Dim m_comand As New SqlCommand(StringaSQL, ConnessioneSQL)
            m_comand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = m_comand.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione = True
                StringaErrore = Ex.Message
            End Try

            If ErroreFunzione = False Then

                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the stored-procedure command runs on the same
                    ' connection.
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then

#Region "Creazione del comando"

                'Creazione Comando
                Try
                    ' Once CommandType is StoredProcedure, the procedure name alone is the command
                    ' text.
                    m_comand = New SqlCommand(NomeComando, ConnessioneSQL)
                    m_comand.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione = True
                    StringaErrore = Ex.Message
                End Try

#End Region '"Creazione del comando"


                If ErroreFunzione = False Then

#Region "Definizione e aggiunta dei parametri"

                    'Creazione parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro stringaerrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Size 4000 is required for the variable-length output text.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro per la SMTPServer
                    NomeParametroSQL = "@SMTPServer"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPServer

                    'Creazione parametro per la SMTPPort
                    NomeParametroSQL = "@SMTPPort"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SMTPPort and SMTPGiorniDurataLog are Short in VB and SmallInt in SQL, so
                    ' both must fit -32768..32767 before the call can be made.
                    ParametroSQL.Value = SMTPPort

                    'Creazione parametro per la SMTPUser
                    NomeParametroSQL = "@SMTPUser"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPUser

                    'Creazione parametro per la SMTPPassword
                    NomeParametroSQL = "@SMTPPassword"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The password is sent as an ordinary NVarChar input value, like the other
                    ' SMTP fields.
                    ParametroSQL.Value = SMTPPassword

                    'Creazione parametro per la SMTPInviaDaIndirizzo
                    NomeParametroSQL = "@SMTPInviaDaIndirizzo"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPInviaDaIndirizzo

                    'Creazione parametro per la SMTPInviaDaDisplayAs
                    NomeParametroSQL = "@SMTPInviaDaDisplayAs"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPInviaDaDisplayAs

                    'Creazione parametro per la SMTPGiorniDurataLog
                    NomeParametroSQL = "@SMTPGiorniDurataLog"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPGiorniDurataLog

#End Region '"Definizione e aggiunta dei parametri"

#Region "Esecuzione del comando"

                    Try
                        ' An execution exception becomes NumeroErrore 1001 with the exception
                        ' text, and the code mapping below is skipped.
                        m_comand.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Ex.Message
                    End Try

#End Region '"Esecuzione del comando"

#Region "Controllo errori"

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(m_comand.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(m_comand.Parameters("@StringaErrore").Value)
                        Catch Ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The same sign rule applies: positive is success, zero or negative is
                        ' failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Only -1 keeps the procedure's text here. Code -2 has no case and falls
                        ' to the generic message: a return of -2 sets ErroreFunzione True and
                        ' StringaErrore to the unspecified-error text followed by " (name [-2])".
                        Select Case NumeroErrore
                            Case -1
                            Case 1
                                ' Code 1 is the only success code with its own message. Any other
                                ' positive code gets the generic text while ErroreFunzione stays
                                ' False.
                                StringaErrore = My.Resources.Resources.Configurazione_modificata_correttamente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

#End Region '"Controllo errori"

                End If

            End If

            ' The connection is closed only after a successful open.
            ConnessioneSQL.Close()

        Else
            ' A connection failure leaves NumeroErrore at 0, and StringaErrore holds the exception
            ' message.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Makes the same mail-configuration call as SPServerConfiguraMail300. The differences are that
    ''' the final message comes from FunzioniComuni30.StringaDescrizioneErrore30 and that -2 keeps
    ''' the procedure's text, as -1 does.
    ''' </summary>
    Friend Sub SPServerConfiguraMail303(ByVal Server As String, ByVal DataBase As String, ByVal SMTPServer As String, ByVal SMTPPort As Short, ByVal SMTPUser As String, ByVal SMTPPassword As String, ByVal SMTPInviaDaIndirizzo As String, ByVal SMTPInviaDaDisplayAs As String, ByVal SMTPGiorniDurataLog As Short)
        Dim ConnessioneSQL As SqlConnection
        Dim ErroreConnessione As Boolean

        ' Both mail variants resolve the same procedure name from the schema.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServerConfiguraMail).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneSQL.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore = Ex.Message
        End Try

        If ErroreConnessione = False Then

            ' The existence check works as in the 300 variant; a missing procedure ends the call
            ' with the not-available message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            Dim m_comand As New SqlCommand(StringaSQL, ConnessioneSQL)
            m_comand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = m_comand.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione = True
                StringaErrore = Ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the procedure runs on this connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Creazione Comando
                Try
                    ' If building the command fails, the exception text is recorded and parameter
                    ' creation is skipped.
                    m_comand = New SqlCommand(NomeComando, ConnessioneSQL)
                    m_comand.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione = True
                    StringaErrore = Ex.Message
                End Try

                If ErroreFunzione = False Then

                    'Creazione parametro ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro stringaerrore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    'Creazione parametro per la SMTPServer
                    NomeParametroSQL = "@SMTPServer"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPServer

                    'Creazione parametro per la SMTPPort
                    NomeParametroSQL = "@SMTPPort"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The port travels as Short to SmallInt, the same pairing as in the 300
                    ' variant.
                    ParametroSQL.Value = SMTPPort

                    'Creazione parametro per la SMTPUser
                    NomeParametroSQL = "@SMTPUser"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPUser

                    'Creazione parametro per la SMTPPassword
                    NomeParametroSQL = "@SMTPPassword"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPPassword

                    'Creazione parametro per la SMTPInviaDaIndirizzo
                    NomeParametroSQL = "@SMTPInviaDaIndirizzo"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPInviaDaIndirizzo

                    'Creazione parametro per la SMTPInviaDaDisplayAs
                    NomeParametroSQL = "@SMTPInviaDaDisplayAs"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPInviaDaDisplayAs

                    'Creazione parametro per la SMTPGiorniDurataLog
                    NomeParametroSQL = "@SMTPGiorniDurataLog"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = m_comand.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = SMTPGiorniDurataLog

                    Try
                        ' A failure here sets NumeroErrore to 1001 and skips the description step.
                        m_comand.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CInt(m_comand.Parameters("@Ritorno").Value)
                        Try
                            StringaErrore = CStr(m_comand.Parameters("@StringaErrore").Value)
                        Catch Ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Unlike the 300 variant, -2 also keeps the procedure's own text. All
                        ' other codes are cast to CodiciErrore30 and described by the shared
                        ' helper. Example: a return of -3 gives ErroreFunzione True and the
                        ' helper's text for -3 with the procedure name.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' The connection is closed only when the open succeeded.
            ConnessioneSQL.Close()

        Else
            ' After a failed open, StringaErrore holds the connection exception message and
            ' NumeroErrore remains 0.
            ErroreFunzione = True
        End If

    End Sub

End Class

' Runs SQL Server stored procedures that take an organization GUID, a print-module GUID and a bit
' flag. Each sub builds a new SqlConnection from StringaConnessione, confirms in sysobjects that
' the procedure exists, binds the output @Ritorno and @StringaErrore and the three inputs, runs
' the procedure and turns its return code into ErroreFunzione, NumeroErrore and StringaErrore. The
' subs return nothing, so those three members are how they report their outcome. The constructors
' fix the authentication mode and the timeouts once for the instance. The two call-module subs run
' the same procedure and differ only in how a code becomes a message.
Imports System
Imports System.Data
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient



Partial Public Class SP30






    ''' <summary>
    ''' Written into both connection strings as Connect Timeout, in seconds. Every constructor
    ''' leaves it positive: a zero or negative argument falls back to 30 in the
    ''' two-argument-or-fewer overloads and to 5 in the overloads that also take async timeouts.
    ''' </summary>
    Private ConnectionTimeOut As Int16      'il Timeout della connessione al DB (Async o meno)
    ''' <summary>
    ''' The async constructors clamp only negative arguments, so 0 is kept as 0 and -10 also becomes
    ''' 0; the same rule applies to SleepThreadTimeOut.
    ''' </summary>
    Private AsyncQueryTimeOut As Integer = 0 'il timeout della query asincrona
    Private SleepThreadTimeOut As Int16 = 0 'il timeout per il QueueTimer che controlla il completamento della query asincrona

    Private AnnoRiferimentoInterno As Integer     'in AnnoRiferimento viene registrato l'anno effettivo dopo l'esecuzione della procedura
    Private NumeroChiamataInterno As Int64

    Private MOLTIPLICATORE As Integer = 19997
    Private DIVISORE1 As Integer = 2399
    Private DIVISORE2 As Integer = 2617
    Private DIVISORECORRETTO As Integer = 2857
    Private DIVISOREERRATO As Integer = 2273



    ''' <summary>
    ''' Read only when SwUsaConnessioniTrusted is False, where both values are copied unchanged into
    ''' the user id and password keywords of the connection string.
    ''' </summary>
    Dim NomeUtenteSQL As String = ""
    Dim PasswordUtenteSQL As String = ""

    ''' <summary>
    ''' True selects Integrated Security=SSPI in both connection-string builders; only the
    ''' constructors that take a user and password leave it False.
    ''' </summary>
    Dim SwUsaConnessioniTrusted As Boolean = True

    '----------------------------------------------------------------------------------------------
    Public Sub New(ByVal ConnTimeOut As Int16)
        ' Trusted-connection constructor: a caller passing 0 or a negative timeout gets Connect
        ' Timeout=30.
        SwUsaConnessioniTrusted = True
        If ConnTimeOut <= 0 Then
            ConnectionTimeOut = 30
        Else
            ConnectionTimeOut = ConnTimeOut
        End If
    End Sub

    '----------------------------------------------------------------------------------------------
    Public Sub New(ByVal ConnTimeOut As Int16, ByVal UtenteSQL As String, ByVal PasswordSQL As String)
        ' The assignment on the next line leaves the instance in SQL-login mode, so the connection
        ' strings carry user id and password instead of SSPI. The timeout rule is the same as in
        ' the first constructor, e.g. -1 becomes 30.
        SwUsaConnessioniTrusted = True
        SwUsaConnessioniTrusted = False
        If ConnTimeOut <= 0 Then
            ConnectionTimeOut = 30
        Else
            ConnectionTimeOut = ConnTimeOut
        End If
        NomeUtenteSQL = UtenteSQL
        PasswordUtenteSQL = PasswordSQL
    End Sub

    '----------------------------------------------------------------------------------------------
    Public Sub New(ByVal ConnectionTO As Int16, ByVal AsyncQueryTO As Integer, ByVal SleepThreadTO As Int16)
        ' Trusted constructor with async timeouts: when ConnectionTO is zero or negative, the
        ' connection timeout defaults to 5 rather than 30.
        SwUsaConnessioniTrusted = True
        If ConnectionTO <= 0 Then
            ConnectionTimeOut = 5
        Else
            ConnectionTimeOut = ConnectionTO
        End If
        If AsyncQueryTO < 0 Then
            AsyncQueryTimeOut = 0
        Else
            AsyncQueryTimeOut = AsyncQueryTO
        End If
        If SleepThreadTO < 0 Then
            SleepThreadTimeOut = 0
        Else
            SleepThreadTimeOut = SleepThreadTO
        End If

    End Sub

    '----------------------------------------------------------------------------------------------
    Public Sub New(ByVal ConnectionTO As Int16, ByVal AsyncQueryTO As Integer, ByVal SleepThreadTO As Int16, ByVal UtenteSQL As String, ByVal PasswordSQL As String)
        ' Same timeout rules as the previous constructor, plus SQL login: SwUsaConnessioniTrusted
        ' ends False and the credentials are stored for the connection strings.
        SwUsaConnessioniTrusted = True
        SwUsaConnessioniTrusted = False
        If ConnectionTO <= 0 Then
            ConnectionTimeOut = 5
        Else
            ConnectionTimeOut = ConnectionTO
        End If
        If AsyncQueryTO < 0 Then
            AsyncQueryTimeOut = 0
        Else
            AsyncQueryTimeOut = AsyncQueryTO
        End If
        If SleepThreadTO < 0 Then
            SleepThreadTimeOut = 0
        Else
            SleepThreadTimeOut = SleepThreadTO
        End If
        NomeUtenteSQL = UtenteSQL
        PasswordUtenteSQL = PasswordSQL
    End Sub

    '----------------------------------------------------------------------------------------------
    Friend Function StringaConnessione(ByVal NomeServer As String, ByVal NomeDataBase As String) As String


        ' Concatenates semicolon-separated keywords. For server S1, database D1 and a 30-second
        ' timeout, the trusted branch yields Persist Security Info=False;Integrated
        ' Security=SSPI;database=D1;server=S1;Connect Timeout=30, with no trailing semicolon.
        If SwUsaConnessioniTrusted Then
            StringaConnessione = "Persist Security Info=False;"
            StringaConnessione = StringaConnessione & "Integrated Security=SSPI;"
            StringaConnessione = StringaConnessione & "database=" & NomeDataBase & ";"
            StringaConnessione = StringaConnessione & "server=" & NomeServer & ";"
            StringaConnessione = StringaConnessione & "Connect Timeout=" & ConnectionTimeOut

        Else
            ' SQL-login branch: it uses the same keywords in the same order, with user id and
            ' password after server in place of Integrated Security. Persist Security Info=False
            ' keeps the password out of the ConnectionString that an opened connection exposes.
            StringaConnessione = "Persist Security Info=False;"
            StringaConnessione = StringaConnessione & "database=" & NomeDataBase & ";"
            StringaConnessione = StringaConnessione & "server=" & NomeServer & ";"
            StringaConnessione = StringaConnessione & "user id=" & NomeUtenteSQL & ";"
            StringaConnessione = StringaConnessione & "password=" & PasswordUtenteSQL & ";"
            StringaConnessione = StringaConnessione & "Connect Timeout=" & ConnectionTimeOut

        End If
    End Function


    '----------------------------------------------------------------------------------------------
    Friend Function StringaConnessioneAsincrona(ByVal NomeServer As String, ByVal NomeDataBase As String) As String

        ' Builds the same keywords as StringaConnessione; Asynchronous Processing=true is left out (.NET Framework
        ' 4.5 and later ignore it, Mono's SqlClient refuses it).
        If SwUsaConnessioniTrusted Then
            ' Identical to StringaConnessione except that it writes false in lower case, which
            ' SqlClient reads as the same boolean value.
            StringaConnessioneAsincrona = "Persist Security Info=false;"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "Integrated Security=SSPI;"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "database=" & NomeDataBase & ";"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "server=" & NomeServer & ";"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "Connect Timeout=" & ConnectionTimeOut
        Else
            StringaConnessioneAsincrona = "Persist Security Info=false;"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "database=" & NomeDataBase & ";"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "server=" & NomeServer & ";"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "user id=" & NomeUtenteSQL & ";"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "password=" & PasswordUtenteSQL & ";"
            StringaConnessioneAsincrona = StringaConnessioneAsincrona & "Connect Timeout=" & ConnectionTimeOut

        End If
    End Function

    'SINCRONA - FUNZIONALITA COMPLETA
    '-------------------------------------------------------------------------------
    Friend Sub SPOrganizzazioneModuloStampaChiamateModifica300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampaChiamate As System.Guid, ByVal ModuloStampaChiamateBloccato As Boolean)
        ' SwErrore records only a failed Open; every later failure goes through ErroreFunzione
        ' instead.
        Dim SwErrore As Boolean

        ' The procedure name is looked up from the schema by object code, and that same name
        ' drives both the existence check and the call.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModuloStampachiamateModifica).NomeOggetto
        ' The outcome members are reset first, so values left by an earlier call on this instance
        ' do not carry over into this one.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ' An Open failure, such as a bad server, a bad login or a timeout, keeps the exception
            ' text in StringaErrore and jumps to the Else branch that sets ErroreFunzione.
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If Not SwErrore Then


            ' Existence check: object_id returns NULL for an unknown name, so no row comes back.
            ' The call then ends with the Procedura_non_disponibile_per_questa_versione message
            ' instead of failing inside ExecuteNonQuery.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The name is wrapped in the dbo schema and brackets and sent as a parameter; for
            ' example, NomeComando X is looked up as [dbo].[X].
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' If ExecuteReader throws, the flag set in the Catch keeps the With block below
                ' from touching TabellaSQL.
                TabellaSQL = ComandoSQL.ExecuteReader

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the procedure runs on the same connection.
                    ' Without MARS, a SqlConnection allows only one open reader, and
                    ' ExecuteNonQuery would throw.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    ' CommandType.StoredProcedure makes SqlClient send NomeComando as a procedure
                    ' name, with parameters bound by name rather than by position.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno and @StringaErrore are output parameters that the procedure fills;
                    ' the 0 and the empty string are only initial values.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output NVarChar needs an explicit Size, or SqlClient rejects the command;
                    ' 4000 is the largest fixed nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione


                    NomeParametroSQL = "@SIDModuloStampaChiamate"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDModuloStampaChiamate

                    NomeParametroSQL = "@ModuloStampaChiamateBloccato"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Boolean goes straight into the Bit parameter: True is sent as 1 and
                    ' False as 0.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ModuloStampaChiamateBloccato

                    Try
                        ' Any SQL error or timeout raised while the procedure runs lands here and
                        ' is reported as Funzione_completata_con_errori, with the exception text.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = CodiciErrore30.Funzione_completata_con_errori
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Output values are read only after ExecuteNonQuery has returned, because
                        ' that is when SqlClient fills them.
                        NumeroErrore = ComandoSQL.Parameters.Item("@Ritorno").Value

                        Try
                            ' Reading inside Try turns a NULL output, which arrives as DBNull and
                            ' cannot be assigned to a String, into an empty string.
                            StringaErrore = ComandoSQL.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' A positive code counts as success and a zero or negative one as failure:
                        ' 1 gives ErroreFunzione False and 0 gives True. This is decided before
                        ' the message is chosen below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The Select only replaces StringaErrore; ErroreFunzione already follows
                        ' the sign of the code. A code that matches no case, with NomeComando X
                        ' and code 42, gets the unspecified-error text followed by " (X [42])".
                        Select Case NumeroErrore
                            Case CodiciErrore30.Funzione_completata_correttamente
                                'possibile trasferimento automatico di stringa errore alla riga precedente

                            Case 1
                                ' The literal 1 is matched separately from the named constants and
                                ' gets the modified-successfully message.
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case CodiciErrore30.Oggetto_non_esistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case CodiciErrore30.Oggetto_in_sola_lettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case CodiciErrore30.OrganizzazioneNonPresente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case CodiciErrore30.Licenza_scaduta
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closing here releases the connection on the paths that got past Open, including a
            ' missing procedure and parameter failures.
            ConnessioneSQL.Close()
        Else
            ' Open failed, so no command ran: StringaErrore already holds the exception text and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub


    'SINCRONA - FUNZIONALITA COMPLETA
    '-------------------------------------------------------------------------------
    Friend Sub SPOrganizzazioneModuloStampaChiamateModifica303(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampaChiamate As System.Guid, ByVal ModuloStampaChiamateBloccato As Boolean)
        ' Runs the same procedure as SPOrganizzazioneModuloStampaChiamateModifica300, with the
        ' same checks, parameters and success rule; only the mapping from code to message at the
        ' end differs.
        Dim SwErrore As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModuloStampachiamateModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If Not SwErrore Then


            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' Same [dbo]-qualified lookup as in the 300 variant; a missing procedure ends the call
            ' with the not-available message.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closed before the next command for the same reason as in the 300 variant:
                    ' the connection allows only one open reader.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ' The output text again needs an explicit Size of 4000 so that SqlClient
                    ' accepts the command.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione

                    NomeParametroSQL = "@SIDModuloStampaChiamate"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDModuloStampaChiamate

                    NomeParametroSQL = "@ModuloStampaChiamateBloccato"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ModuloStampaChiamateBloccato


                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = CodiciErrore30.Funzione_completata_con_errori
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = ComandoSQL.Parameters.Item("@Ritorno").Value

                        Try
                            StringaErrore = ComandoSQL.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The sign of the code again decides ErroreFunzione, independently of the
                        ' message chosen next.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For Funzione_completata_correttamente and
                        ' Funzione_completata_con_anomalia, the text returned by the procedure is
                        ' kept. For any other code, success or not, StringaErrore builds the text
                        ' from the procedure name and the code.
                        If NumeroErrore <> CodiciErrore30.Funzione_completata_correttamente And NumeroErrore <> CodiciErrore30.Funzione_completata_con_anomalia Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            ' Released as in the 300 variant, once the connection has opened.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    'SINCRONA - FUNZIONALITA COMPLETA
    '-------------------------------------------------------------------------------
    Friend Sub SPOrganizzazioneModuloStampaHardwareModifica300(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDModuloStampaHardware As System.Guid, ByVal ModuloStampaHardwareBloccato As Boolean)

        ' Same sequence as the call-module 300 sub, but for the hardware print-module procedure
        ' with its own module GUID and flag parameters; messages come from the same Select
        ' mapping.
        Dim SwErrore As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneModuloStampaHardwareModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If Not SwErrore Then

            'Ricerca della stored procedure
            '-------------------------------------------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' As in the other subs, the procedure is first looked up as [dbo].[name] so that a
            ' missing procedure yields a message rather than an exception from the call.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = ComandoSQL.ExecuteReader

            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader is closed before the procedure runs on this same connection.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    ' The command is rebuilt as a stored-procedure call on the open connection; a
                    ' failure here skips parameter binding entirely.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An output NVarChar without a Size would be rejected by SqlClient before
                    ' execution.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDOrganizzazione


                    NomeParametroSQL = "@SIDModuloStampaHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = SIDModuloStampaHardware

                    NomeParametroSQL = "@ModuloStampaHardwareBloccato"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = ModuloStampaHardwareBloccato

                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = CodiciErrore30.Funzione_completata_con_errori
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Output parameters are read only after the procedure has completed
                        ' without an exception.
                        NumeroErrore = ComandoSQL.Parameters.Item("@Ritorno").Value

                        Try
                            ' A NULL output text becomes an empty string instead of raising a cast
                            ' error.
                            StringaErrore = ComandoSQL.Parameters.Item("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Positive means success, zero or negative means failure, regardless of
                        ' which message the Select then picks.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Same mapping as the call-module 300 sub: an unmatched code gets the
                        ' unspecified-error text with the procedure name and code in brackets
                        ' appended.
                        Select Case NumeroErrore
                            Case CodiciErrore30.Funzione_completata_correttamente
                                'possibile trasferimento automatico di stringa errore alla riga precedente
                            Case 1
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case CodiciErrore30.Oggetto_non_esistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case CodiciErrore30.Oggetto_in_sola_lettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case CodiciErrore30.OrganizzazioneNonPresente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case CodiciErrore30.Licenza_scaduta
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closed here only when Open succeeded; on an Open failure, the Else branch below just
            ' flags the error.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

End Class

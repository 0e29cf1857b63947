' Supplies SQL Server CLR scalar functions that answer yes-or-no questions about administrator
' rights over an organisation or a hardware object, and about a hardware object's addresses and
' containment. Each function opens the calling session's context connection and builds one or two
' select statements, with GUIDs written into the text and names or addresses bound as parameters.
' It reads at most the first row, turns it into a Boolean and closes the connection. In the
' authorization functions a NULL or unreadable date column becomes DateTime.MaxValue and a missing
' row gets a fixed default, so the later tests can tell approved, pending, blocked and expired
' states apart. The functions are Shared and keep no state between calls. The administrator
' functions send query exceptions through SqlContext.Pipe when one exists, while the hardware
' functions return without reporting.
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server.SqlContext
Imports Microsoft.SqlServer.Server.SqlPipe
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic

Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Decides whether the user may administer one hardware object by combining two checks. The
    ''' global administrator expiry is computed first into approvato. The per-hardware approval
    ''' state is read next. approvato serves as the fallback unless the per-hardware row itself
    ''' grants access, or is blocked without ever being approved. DataAccess Read is what lets the
    ''' function query tables through the context connection.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsAuthorizedAdmin( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, _
            ByVal NomeDominio As SqlString, ByVal NomeUtente As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNIsAuthorizedAdmin
        ' Valore di ritorno: True se approvato, False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim Pipe As SqlPipe
        Dim SQLCmd As SqlCommand
        ' One reader variable serves both queries in turn. Each reader is closed before the next
        ' command runs on the same context connection, which allows only one open reader at a
        ' time.
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim comando As String
        Dim SIDAppartenenza As Guid
        ' Declared without an initializer, so it starts at DateTime.MinValue. If the first query
        ' fails it keeps that value, which the expiry test below treats as expired.
        Dim DomandeScadenzaGlobale As DateTime
        Dim DomandeApprovazione As DateTime
        Dim DomandeValidazione As DateTime
        Dim DomandeBlocco As DateTime
        ' Boolean locals start False. approvato is only ever set True, and autorizzato is only set
        ' inside the decision block, so any path that skips that block returns False.
        Dim errore, approvato, autorizzato As Boolean
        Dim Eccezione As System.Exception

        ' ---------------
        ' Inizializzazone
        ' ---------------

        ' Pipe di comunicazione
        Pipe = SqlContext.Pipe
        ' Lavora in context connection
        SQLCmd = Nothing
        SQLDR = Nothing
        ' Comando corrente
        comando = ""
        errore = False

        ' Formattazione dei dati
        NomeDominio = Left(NomeDominio.ToString, 15)
        ' Left cuts the domain to at most 15 and the user name to at most 20 characters before
        ' they are bound. For example, a 17-character domain keeps its first 15, so it matches a
        ' stored domain equal to that prefix. Shorter names pass unchanged.
        NomeUtente = Left(NomeUtente.ToString, 20)

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ' The context connection runs inside the caller's session and transaction, so these reads
        ' see the caller's own pending changes. It must be open before any ExecuteReader and is
        ' closed just before the return.
        ConnessioneSQL.Open()

        ' ----------------------------------------------------------------------
        ' verifica se e' un amministratore di dominio e se ha un accesso aperto
        ' ----------------------------------------------------------------------

        comando = "select DataScadenzaApprovazione"
        comando = comando & " from OrganizzazioniAmministratoriLocaliGlobali"
        ' The organisation GUID is written into the text as a quoted literal from
        ' SqlGuid.ToString, while the names go in as parameters. Both sides of each name
        ' comparison are trimmed and upper-cased, so ' admin ' and 'ADMIN' match.
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
        comando = comando & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@NomeDominio", NomeDominio.ToString)
        SQLCmd.Parameters.AddWithValue("@NomeUtente", NomeUtente.ToString)

        Try
            ' Only the first row is read below. If several grant rows match the same organisation,
            ' domain and user, the expiry used is that of whichever row the server returns first,
            ' since there is no ORDER BY.
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione
            errore = True
            ' The Pipe check covers calls where SqlContext.Pipe gives Nothing. errore is never
            ' reset afterwards, so a failure here also skips the decision block after the second
            ' query, and the function returns False.
            If Pipe IsNot Nothing Then Pipe.Send(Eccezione.Message)
        End Try

        If Not errore Then
            With SQLDR
                If .HasRows Then
                    .Read()
                    Try
                        ' GetDateTime throws when DataScadenzaApprovazione is NULL. The catch maps
                        ' a NULL expiry to DateTime.MaxValue, an expiry that never passes.
                        DomandeScadenzaGlobale = .GetDateTime(0)
                    Catch Eccezione
                        DomandeScadenzaGlobale = DateTime.MaxValue
                    End Try
                Else
                    ' No global row gives MinValue, which always lies before today, so approvato
                    ' stays False.
                    DomandeScadenzaGlobale = DateTime.MinValue
                End If
                .Close()
            End With
        End If

        ' The expiry day itself still counts. An expiry of today at 15:00 is not earlier than
        ' today at 00:00, so approvato becomes True, while an expiry of yesterday at 23:59 is
        ' earlier and leaves it False.
        If Not DomandeScadenzaGlobale < Date.Today Then
            approvato = True
        End If

        ' SIDAppartenenza keeps GUID_NULLO when no hardware row is read. A row that is read always
        ' carries the SIDOrganizzazione matched by the where clause, so for any caller
        ' organisation other than GUID_NULLO the equality test below separates a found row from a
        ' missing one.
        SIDAppartenenza = GUID_NULLO

        ' Reads the user's row for this organisation and hardware. DataApprovazione goes into
        ' DomandeApprovazione, DataScadenzaApprovazione into DomandeValidazione and
        ' DataBloccoApprovazione into DomandeBlocco.
        comando = "select SIDOrganizzazione, DataApprovazione, DataScadenzaApprovazione, DataBloccoApprovazione"
        comando = comando & " from HardwareAmministratoriLocali"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"
        comando = comando & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
        comando = comando & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@NomeDominio", NomeDominio.ToString)
        SQLCmd.Parameters.AddWithValue("@NomeUtente", NomeUtente.ToString)

        Try
            ' SQLDR is reassigned here. The first reader was closed above, which must happen
            ' before this second command runs on the same context connection.
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione
            errore = True
            If Pipe IsNot Nothing Then Pipe.Send(Eccezione.Message)
        End Try

        ' errore is shared with the first query, so this block runs only when both queries
        ' succeeded. Otherwise autorizzato keeps False.
        If Not errore Then
            With SQLDR
                If .HasRows Then
                    .Read()

                    SIDAppartenenza = .GetGuid(0)

                    ' Each date column has its own Try, so a NULL in one becomes DateTime.MaxValue
                    ' without affecting the others. In the tests below, MaxValue means the date
                    ' was not set.
                    Try
                        DomandeApprovazione = .GetDateTime(1)
                    Catch Eccezione
                        DomandeApprovazione = DateTime.MaxValue
                    End Try
                    Try
                        DomandeValidazione = .GetDateTime(2)
                    Catch Eccezione
                        DomandeValidazione = DateTime.MaxValue
                    End Try
                    Try
                        DomandeBlocco = .GetDateTime(3)
                    Catch Eccezione
                        DomandeBlocco = DateTime.MaxValue
                    End Try

                End If
                .Close()
            End With

            ' Example of the decision tree below. A row approved with validity tomorrow gives
            ' True. The same row with validity yesterday falls back to approvato. A row never
            ' approved but blocked gives False. A row never approved and not blocked falls back to
            ' approvato, as does a missing row.
            If CType(SIDAppartenenza, SqlGuid) = SIDOrganizzazione Then
                ' The comparison with DateTime.MaxValue singles out an approval date that was NULL
                ' or unreadable. Any other value means the row carries an approval date.
                If Not Funzioni_di_conversione.ComparazioneEsattaDate(DomandeApprovazione, DateTime.MaxValue) = 0 Then
                    ' A result of zero or more against today grants access. A NULL
                    ' DataScadenzaApprovazione reached this test as DateTime.MaxValue.
                    If Funzioni_di_conversione.ComparazioneEsattaDate(DomandeValidazione, Date.Today) >= 0 Then
                        autorizzato = True
                    Else
                        ' An approved hardware grant that fails the validity test still passes
                        ' when the user holds a current global grant.
                        If approvato Then
                            autorizzato = True
                        Else
                            autorizzato = False
                        End If
                    End If
                Else
                    ' L'oggetto non e' mai stato approvato
                    If Not Funzioni_di_conversione.ComparazioneEsattaDate(DomandeBlocco, DateTime.MaxValue) = 0 Then
                        ' A row that was never approved but carries a block date denies access
                        ' even to a current global administrator. This is the only branch that
                        ' returns False regardless of approvato.
                        autorizzato = False
                    Else
                        ' L'oggetto e' in attesa di approvazione
                        If approvato Then
                            ' A pending row, with neither an approval nor a block date, defers to
                            ' the global grant.
                            autorizzato = True
                        Else
                            autorizzato = False
                        End If
                    End If
                End If
            Else
                ' With no hardware row for this organisation, the answer is the global grant
                ' alone.
                If approvato Then
                    autorizzato = True
                Else
                    autorizzato = False
                End If
            End If

        End If

        ConnessioneSQL.Close()

        ' The Boolean widens implicitly to SqlBoolean, so the function never returns SQL NULL.
        Return autorizzato

    End Function

    ''' <summary>
    ''' Answers whether the user holds a current global administrator grant for the organisation,
    ''' using the same expiry rule as the first step of FNIsAuthorizedAdmin. No hardware table is
    ''' read.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsAuthorizedGlobalAdmin( _
            ByVal SIDOrganizzazione As SqlGuid, _
            ByVal NomeDominio As SqlString, ByVal NomeUtente As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNIsAuthorizedGlobalAdmin
        ' Valore di ritorno: True se approvato, False altrimenti
        ' Argomenti: SIDOrganizzazione, NomeDominio, NomeUtente

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim Pipe As SqlPipe
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim comando As String
        ' Starting at MinValue makes a failed query fall into the expired case below, the same as
        ' a missing row.
        Dim DomandeApprovazione As DateTime = DateTime.MinValue
        Dim errore, autorizzato As Boolean
        Dim Eccezione As System.Exception

        ' ---------------
        ' Inizializzazone
        ' ---------------

        ' Pipe di comunicazione
        Pipe = SqlContext.Pipe
        ' Lavora in context connection
        SQLCmd = Nothing
        SQLDR = Nothing
        ' Comando corrente
        comando = ""
        errore = False

        ' Formattazione dei dati
        NomeDominio = Left(NomeDominio.ToString, 15)
        ' Same truncation as in FNIsAuthorizedAdmin, so both functions compare against the same
        ' stored names.
        NomeUtente = Left(NomeUtente.ToString, 20)

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' ------------
        ' Corpo funzione
        ' ------------

        ' ==================
        ' autorizzazione amministratore globale
        ' ==================

        comando = "select DataScadenzaApprovazione"
        comando = comando & " from OrganizzazioniAmministratoriLocaliGlobali"
        ' Same query as the first one in FNIsAuthorizedAdmin. If several rows match, only the
        ' first returned is read.
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
        comando = comando & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@NomeDominio", NomeDominio.ToString)
        SQLCmd.Parameters.AddWithValue("@NomeUtente", NomeUtente.ToString)
        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione
            errore = True
            If Pipe IsNot Nothing Then Pipe.Send(Eccezione.Message)
        End Try

        If Not errore Then
            With SQLDR
                If .HasRows Then
                    .Read()
                    Try
                        ' A NULL expiry becomes MaxValue, which is a grant with no end date.
                        DomandeApprovazione = .GetDateTime(0)
                    Catch Eccezione
                        DomandeApprovazione = DateTime.MaxValue
                    End Try
                Else
                    DomandeApprovazione = DateTime.MinValue
                End If
                .Close()
            End With
        End If

        ' Worked cases: expiry today gives True, expiry yesterday gives False, a NULL expiry read
        ' as MaxValue gives True, and no row or a failed query (MinValue) gives False.
        If Not DomandeApprovazione < Date.Today Then
            autorizzato = True
        Else
            autorizzato = False
        End If

        ConnessioneSQL.Close()

        Return autorizzato

    End Function

    ''' <summary>
    ''' Grants access only through the per-hardware row, with the same approval and validity tests
    ''' as FNIsAuthorizedAdmin but no global fallback. A row must exist, carry an approval date and
    ''' pass the validity test against today.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsAuthorizedLocalAdmin( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, _
            ByVal NomeDominio As SqlString, ByVal NomeUtente As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNIsAuthorizedLocalAdmin
        ' Valore di ritorno: True se approvato, False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim Pipe As SqlPipe
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim comando As String
        ' Reset to GUID_NULLO before the query, so the equality test below separates a read row
        ' from a missing one.
        Dim SIDAppartenenza As Guid
        Dim DomandeApprovazione As DateTime
        Dim DomandeValidazione As DateTime
        Dim DomandeBlocco As DateTime
        Dim errore, autorizzato As Boolean
        Dim Eccezione As System.Exception

        ' ---------------
        ' Inizializzazone
        ' ---------------

        ' Pipe di comunicazione
        Pipe = SqlContext.Pipe
        ' Lavora in context connection
        SQLCmd = Nothing
        SQLDR = Nothing
        ' Comando corrente
        comando = ""
        errore = False

        ' Formattazione dei dati
        NomeDominio = Left(NomeDominio.ToString, 15)
        NomeUtente = Left(NomeUtente.ToString, 20)

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' ----------------------------------------------------------------------------
        ' verifica se e' un amministratore locale di suo hardware e se ha un accesso aperto
        ' ----------------------------------------------------------------------------

        SIDAppartenenza = GUID_NULLO

        ' Same per-hardware query as the second one in FNIsAuthorizedAdmin.
        comando = "select SIDOrganizzazione, DataApprovazione, DataScadenzaApprovazione, DataBloccoApprovazione"
        comando = comando & " from HardwareAmministratoriLocali"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"
        comando = comando & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
        comando = comando & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@NomeDominio", NomeDominio.ToString)
        SQLCmd.Parameters.AddWithValue("@NomeUtente", NomeUtente.ToString)

        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione
            errore = True
            If Pipe IsNot Nothing Then Pipe.Send(Eccezione.Message)
        End Try

        If Not errore Then

            With SQLDR
                If .HasRows Then
                    .Read()

                    SIDAppartenenza = .GetGuid(0)

                    ' As in FNIsAuthorizedAdmin, each NULL or unreadable date becomes
                    ' DateTime.MaxValue, independently of the others.
                    Try
                        DomandeApprovazione = .GetDateTime(1)
                    Catch Eccezione
                        DomandeApprovazione = DateTime.MaxValue
                    End Try
                    Try
                        DomandeValidazione = .GetDateTime(2)
                    Catch Eccezione
                        DomandeValidazione = DateTime.MaxValue
                    End Try
                    Try
                        DomandeBlocco = .GetDateTime(3)
                    Catch Eccezione
                        DomandeBlocco = DateTime.MaxValue
                    End Try

                End If
                .Close()
            End With

            ' No row, a row without an approval date, or a validity that fails the test all yield
            ' False. Only an approved row whose validity compares at zero or more against today
            ' yields True.
            If CType(SIDAppartenenza, SqlGuid) = SIDOrganizzazione Then
                If Not Funzioni_di_conversione.ComparazioneEsattaDate(DomandeApprovazione, DateTime.MaxValue) = 0 Then
                    If Funzioni_di_conversione.ComparazioneEsattaDate(DomandeValidazione, Date.Today) >= 0 Then
                        autorizzato = True
                    Else
                        ' Unlike FNIsAuthorizedAdmin, a global administrator grant does not rescue
                        ' a failed validity here.
                        autorizzato = False
                    End If
                Else
                    ' L'oggetto non e' mai stato approvato
                    autorizzato = False
                End If
            Else
                ' No hardware row for this organisation means no local grant.
                autorizzato = False
            End If

        End If

        ConnessioneSQL.Close()

        Return autorizzato

    End Function

    ''' <summary>
    ''' Reports whether the user's per-hardware row carries a block date. Approval and validity
    ''' dates are not read.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsDisapprovedAdmin( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, _
            ByVal NomeDominio As SqlString, ByVal NomeUtente As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNIsDisapprovedAdmin
        ' Valore di ritorno: True se disapprovato, False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim Pipe As SqlPipe
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim comando As String
        ' If the query fails, this keeps its default MinValue. The errore test below keeps that
        ' value from being read as blocked.
        Dim DomandeBlocco As DateTime
        Dim errore, disapprovato As Boolean
        Dim Eccezione As System.Exception

        ' ---------------
        ' Inizializzazone
        ' ---------------

        ' Pipe di comunicazione
        Pipe = SqlContext.Pipe
        ' Lavora in context connection
        SQLCmd = Nothing
        SQLDR = Nothing
        ' Comando corrente
        comando = ""
        errore = False

        ' Formattazione dei dati
        NomeDominio = Left(NomeDominio.ToString, 15)
        NomeUtente = Left(NomeUtente.ToString, 20)

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' ----------------------------------------------------------------------------
        ' verifica se e' un amministratore locale del suo hardware e se e' bloccato
        ' ----------------------------------------------------------------------------

        comando = "select DataBloccoApprovazione"
        ' Reads only the block date of the user's row for this organisation and hardware.
        comando = comando & " from HardwareAmministratoriLocali"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"
        comando = comando & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
        comando = comando & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@NomeDominio", NomeDominio.ToString)
        SQLCmd.Parameters.AddWithValue("@NomeUtente", NomeUtente.ToString)

        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione
            errore = True
            If Pipe IsNot Nothing Then Pipe.Send(Eccezione.Message)
        End Try

        If Not errore Then
            With SQLDR
                If .HasRows Then

                    .Read()

                    Try
                        ' A NULL block date makes GetDateTime throw and is mapped to MaxValue,
                        ' which counts as not blocked.
                        DomandeBlocco = .GetDateTime(0)
                    Catch Eccezione
                        DomandeBlocco = DateTime.MaxValue
                    End Try

                Else

                    ' Non e' mai stato approvato. Se e' disapprovato deve avere
                    ' la data di blocco valorizzata
                    DomandeBlocco = DateTime.MaxValue

                End If
                .Close()
            End With
        End If

        ' L'oggetto deve essere sbloccato
        If Not errore AndAlso Not DomandeBlocco = DateTime.MaxValue Then
            ' Any value other than MaxValue counts as blocked, whether the date is past or
            ' future. A failed query returns False, as every other function in this class
            ' does on failure.
            disapprovato = True
        Else
            disapprovato = False
        End If

        ConnessioneSQL.Close()

        Return disapprovato

    End Function

    ''' <summary>
    ''' Tests only whether a global administrator row exists for the organisation and user. Unlike
    ''' FNIsAuthorizedGlobalAdmin, its expiry is ignored.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsGlobalAdmin( _
            ByVal SIDOrganizzazione As SqlGuid, _
            ByVal NomeDominio As SqlString, ByVal NomeUtente As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNIsGlobalAdmin
        ' Valore di ritorno: True se e' amministratore globale, False altrimenti
        ' Argomenti: SIDOrganizzazione, NomeDominio, NomeUtente

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim Pipe As SqlPipe
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim comando As String
        ' Gestione amministratore globale
        Dim SIDOrganizzazioneAppartenenza As Guid = GUID_NULLO
        ' ret starts False and is set on both branches of the comparison below.
        Dim errore, ret As Boolean
        Dim Eccezione As System.Exception

        ' ---------------
        ' Inizializzazone
        ' ---------------

        ret = False

        ' Pipe di comunicazione
        Pipe = SqlContext.Pipe
        ' Lavora in context connection
        SQLCmd = Nothing
        SQLDR = Nothing
        ' Comando corrente
        comando = ""
        errore = False

        ' Formattazione dei dati
        NomeDominio = Left(NomeDominio.ToString, 15)
        NomeUtente = Left(NomeUtente.ToString, 20)

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' ----------------------------------------------------------------------------
        ' verifica se e' un amministratore globale dell'organizzazione
        ' ----------------------------------------------------------------------------

        comando = "select SIDOrganizzazione"
        ' The selected column repeats the where-clause value, so reading it only shows that a row
        ' exists.
        comando = comando & " from OrganizzazioniAmministratoriLocaliGlobali"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
        comando = comando & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@NomeDominio", NomeDominio.ToString)
        SQLCmd.Parameters.AddWithValue("@NomeUtente", NomeUtente.ToString)

        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione
            errore = True
            If Pipe IsNot Nothing Then Pipe.Send(Eccezione.Message)
        End Try

        If Not errore Then

            With SQLDR
                If .HasRows Then
                    .Read()
                    ' Only the first row is read. Duplicate rows all carry the same organisation
                    ' SID, so they change nothing.
                    SIDOrganizzazioneAppartenenza = .GetGuid(0)
                End If
                .Close()
            End With

        End If

        ' This test sits outside the errore block. On a failed query it compares the initial
        ' GUID_NULLO with the caller's SID.
        If CType(SIDOrganizzazioneAppartenenza, SqlGuid) = SIDOrganizzazione Then
            ret = True
        Else
            ret = False
        End If

        ConnessioneSQL.Close()

        Return ret

    End Function

    ''' <summary>
    ''' Tests only whether the user has a row in HardwareAmministratoriLocali for this organisation
    ''' and hardware. Unlike FNIsAuthorizedLocalAdmin, approval, validity and block dates are
    ''' ignored.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNIsLocalAdmin( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, _
            ByVal NomeDominio As SqlString, ByVal NomeUtente As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNIsLocalAdmin
        ' Valore di ritorno: True se e' amministratore locale, False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim Pipe As SqlPipe
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim comando As String
        ' Set to GUID_NULLO before the query. A found row overwrites it with the organisation SID
        ' fixed by the where clause.
        Dim SIDOrganizzazioneAppartenenza As Guid
        Dim errore, ret As Boolean
        Dim Eccezione As System.Exception

        ' ---------------
        ' Inizializzazone
        ' ---------------

        ret = False

        ' Pipe di comunicazione
        Pipe = SqlContext.Pipe
        ' Lavora in context connection
        SQLCmd = Nothing
        SQLDR = Nothing
        ' Comando corrente
        comando = ""
        errore = False

        ' Formattazione dei dati
        NomeDominio = Left(NomeDominio.ToString, 15)
        NomeUtente = Left(NomeUtente.ToString, 20)

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' ----------------------------------------------------------------------------
        ' verifica se e' un amministratore locale del suo hardware
        ' ----------------------------------------------------------------------------

        SIDOrganizzazioneAppartenenza = GUID_NULLO

        comando = "select SIDOrganizzazione"
        comando = comando & " from HardwareAmministratoriLocali"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"
        comando = comando & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
        comando = comando & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@NomeDominio", NomeDominio.ToString)
        SQLCmd.Parameters.AddWithValue("@NomeUtente", NomeUtente.ToString)

        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione
            errore = True
            If Pipe IsNot Nothing Then Pipe.Send(Eccezione.Message)
        End Try

        If Not errore Then

            With SQLDR
                If .HasRows Then
                    .Read()
                    SIDOrganizzazioneAppartenenza = .GetGuid(0)
                End If
                .Close()
            End With

            ' This test is inside the errore block, so a failed query leaves ret False.
            If CType(SIDOrganizzazioneAppartenenza, SqlGuid) = SIDOrganizzazione Then
                ret = True
            Else
                ret = False
            End If

        End If

        ConnessioneSQL.Close()

        Return ret

    End Function

    ''' <summary>
    ''' Counts the hardware's interface addresses that equal the given one after both sides are
    ''' trimmed and upper-cased. Any count above zero answers True.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNOggettoHardwareConIPAddress( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, _
            ByVal IPAddress As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNOggettoHardwareConIPAddress
        ' Valore di ritorno: True se l'hardware ha l'indirizzo IP indicato,
        '   False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDHardware, IPAddress

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        ' Holds the count(*) value from the single aggregate row.
        Dim conteggio As Integer
        Dim comando As String
        Dim errore As Boolean
        Dim ret As SqlBoolean = False

        ' ---------------
        ' Inizializzazone
        ' ---------------

        SQLCmd = Nothing
        SQLDR = Nothing
        comando = ""
        errore = False

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' --------------------------------
        ' Vede se indirizzo e' ancora attivo
        ' --------------------------------

        comando = "select count(*)"
        comando = comando & " from HardwareInterfacceIndirizziIP"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"
        ' The column is normalized in SQL and the parameter in .NET the same way, so ' fe80::1a '
        ' and 'FE80::1A' compare equal. The address is not truncated, unlike the name arguments of
        ' the administrator functions.
        comando = comando & "   and upper(ltrim(rtrim(IndirizzoIP))) = @IndirizzoIP"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@IndirizzoIP", IPAddress.ToString.Trim.ToUpper)

        Try
            ' A failure only sets errore. Nothing is sent to the pipe, and ret keeps its initial
            ' False.
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione As Exception
            errore = True
        End Try

        If Not errore Then
            With SQLDR
                If .HasRows Then
                    .Read()
                    ' count(*) without GROUP BY returns one row even when nothing matches,
                    ' carrying 0. Two interfaces listing the address give 2 and True, and none
                    ' gives 0 and False.
                    conteggio = .GetInt32(0)
                    If conteggio > 0 Then
                        ret = True
                    Else
                        ret = False
                    End If
                Else
                    ret = False
                End If
                .Close()
            End With
        End If

        ConnessioneSQL.Close()

        Return ret

    End Function

    ''' <summary>
    ''' Same count-and-compare pattern as FNOggettoHardwareConIPAddress, applied to the MACAddress
    ''' column of HardwareInterfacce.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNOggettoHardwareConMACAddress( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDHardware As SqlGuid, _
            ByVal MACAddress As SqlString _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNOggettoHardwareConMACAddress
        ' Valore di ritorno: True se l'hardware ha il MAC address indicato,
        '   False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDHardware, MACAddress

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim conteggio As Integer
        Dim comando As String
        Dim errore As Boolean
        Dim ret As SqlBoolean = False

        ' ---------------
        ' Inizializzazone
        ' ---------------

        SQLCmd = Nothing
        SQLDR = Nothing
        comando = ""
        errore = False

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' --------------------------------
        ' Vede se indirizzo e' ancora attivo
        ' --------------------------------

        comando = "select count(*)"
        comando = comando & " from HardwareInterfacce"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"
        ' Only trimming and upper-casing are applied. 'aa:bb:cc:dd:ee:ff ' matches a stored
        ' 'AA:BB:CC:DD:EE:FF', but a dash-separated form would not match a colon-separated one.
        comando = comando & "   and upper(ltrim(rtrim(MACAddress))) = @MACAddress"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@MACAddress", MACAddress.ToString.Trim.ToUpper)

        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione As Exception
            ' A failed query leaves ret False without reporting the exception.
            errore = True
        End Try

        If Not errore Then
            With SQLDR
                If .HasRows Then
                    .Read()
                    ' Any positive count answers True.
                    conteggio = .GetInt32(0)
                    If conteggio > 0 Then
                        ret = True
                    Else
                        ret = False
                    End If
                Else
                    ret = False
                End If
                .Close()
            End With
        End If

        ConnessioneSQL.Close()

        Return ret

    End Function

    ''' <summary>
    ''' Answers whether the hardware appears in any Postazioni row of the organisation. The query
    ''' filters on SIDHardware itself, so comparing the first row's SIDHardware with the argument
    ''' amounts to testing that a row exists.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNOggettoHardwareContenutoInPostazione( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDPostazione As SqlGuid, _
            ByVal SIDHardware As SqlGuid _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNOggettoHardwareContenutoInPostazione
        ' Valore di ritorno: True se oggetto e' contenuto in Postazione, 
        '   False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDPostazione, SIDHardware

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        ' Column ordinal passed to GetGuid. The query returns one column, so it stays 0.
        Dim idx As Integer
        Dim SIDOggettoFiglio As Guid
        Dim comando As String
        Dim errore As Boolean
        Dim ret As SqlBoolean = False

        ' ---------------
        ' Inizializzazone
        ' ---------------

        SQLCmd = Nothing
        SQLDR = Nothing
        comando = ""
        errore = False
        ' Overwritten whenever a row is read. The no-row branch sets ret directly without using
        ' it.
        SIDOggettoFiglio = GUID_NULLO
        idx = 0

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' -----------------------------------------------------
        ' ha appartenenza in una postazione?
        ' -----------------------------------------------------

        ' Verifica se l'hardware e' gia' presente
        comando = "select SIDHardware"
        comando = comando & " from Postazioni"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ' Both GUIDs are written as quoted literals from SqlGuid.ToString. No parameters are bound
        ' for this query.
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)

        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione As Exception
            errore = True
        End Try

        If Not errore Then
            With SQLDR
                If .HasRows Then
                    .Read()
                    idx = 0
                    SIDOggettoFiglio = .GetGuid(idx)
                    ' Any row read already has this SIDHardware because of the where clause, so a
                    ' read row answers True.
                    If CType(SIDOggettoFiglio, SqlGuid) = SIDHardware Then
                        ret = True
                    Else
                        ret = False
                    End If
                Else
                    ret = False
                End If
                .Close()
            End With
        End If

        ConnessioneSQL.Close()

        Return ret

    End Function

    ''' <summary>
    ''' True when the hardware appears in any row of
    ''' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware for the organisation and
    ''' enterprise service. A failed query returns False.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNOggettoHardwareContenutoInServizioEnterprise( _
            ByVal SIDOrganizzazione As SqlGuid, ByVal SIDServizioEnterprise As SqlGuid, _
            ByVal SIDHardware As SqlGuid _
        ) As SqlBoolean

        ' -------------------------
        ' Dichiarazione di funzione
        ' -------------------------
        '
        ' Nome: FNOggettoHardwareContenutoInServizioEnterprise
        ' Valore di ritorno: True se oggetto e' contenuto in un ServizioEnterprise, 
        '   False altrimenti
        ' Argomenti: SIDOrganizzazione, SIDServizioEnterprise, SIDHardware

        ' ----------
        ' Dichiarazione di variabili
        ' ----------

        ' Generiche
        Dim SQLCmd As SqlCommand
        Dim SQLDR As SqlDataReader
        Dim ConnessioneSQL As SqlConnection
        Dim idx As Integer
        Dim SIDOggettoFiglio As Guid
        Dim comando As String
        Dim errore As Boolean
        Dim ret As SqlBoolean = False

        ' ---------------
        ' Inizializzazone
        ' ---------------

        SQLCmd = Nothing
        SQLDR = Nothing
        comando = ""
        errore = False
        SIDOggettoFiglio = GUID_NULLO
        idx = 0

        ' -------------------
        ' Apertura connessione
        ' -------------------

        ' Connessione
        ConnessioneSQL = New SqlConnection("context connection=true")
        ConnessioneSQL.Open()

        ' -----------------------------------------------------
        ' ha appartenenza in un servizio enterprise?
        ' -----------------------------------------------------

        ' Verifica se l'hardware e' gia' presente
        comando = "select SIDHardware"
        comando = comando & " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
        comando = comando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        comando = comando & "   and SIDHardware = '" & SIDHardware.ToString & "'"
        ' Only the enterprise service SID is bound as a parameter, passed as a SqlGuid through
        ' AddWithValue. The organisation and hardware GUIDs are spliced into the text.
        comando = comando & "   and SIDServizioEnterprise = @SIDServizioEnterprise"

        SQLCmd = New SqlCommand(comando, ConnessioneSQL)
        SQLCmd.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)

        Try
            SQLDR = SQLCmd.ExecuteReader
        Catch Eccezione As Exception
            ' A failure only sets errore, with nothing sent to a pipe.
            errore = True
        End Try

        If Not errore Then
            With SQLDR
                If .HasRows Then
                    .Read()
                    idx = 0
                    ' Only the first matching row is read. Further rows for the same hardware and
                    ' service don't change the answer, since each carries the same SIDHardware.
                    SIDOggettoFiglio = .GetGuid(idx)
                    If CType(SIDOggettoFiglio, SqlGuid) = SIDHardware Then
                        ret = True
                    Else
                        ret = False
                    End If
                Else
                    ret = False
                End If
                .Close()
            End With
        End If

        ConnessioneSQL.Close()

        Return ret

    End Function

End Class

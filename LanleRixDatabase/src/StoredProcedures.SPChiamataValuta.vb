' Records a user's rating of a closed support ticket as a SQL Server CLR stored procedure, with
' all its work in one transaction on the context connection. It first reads the server name and
' caller login, runs LX001 and checks its output against a value derived from the current year,
' then reads Configurazione, the Organizzazioni row and the StoricoChiamate ticket row to decide
' whether the rating is allowed and still in time. On success it updates the ticket, writes log
' rows when the organization has call logging on, calls OggettoMail to notify, and commits.
' Refusals and failures roll back and report a numeric code in Ritorno, and failed steps also send
' a bracketed text through SqlContext.Pipe.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Ritorno carries the outcome: 23 for a rights test, 2 or 20 after a committed rating, and -1
    ''' for a failed step or an unexpected error. Refusals get their own codes: -3 for the LX001
    ''' check, -4 for the configuration state, -5 when the organization is missing, -6 for the wrong
    ''' home server, -86 when the ticket is not found, -363 when it is not closed, -343 or -344 when
    ''' rating is not allowed, -342 when it is already rated, -96 for the modification time, -364
    ''' when the time has run out and -94 for a log server mismatch. On success this code leaves
    ''' StringaErrore unassigned.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPChiamataValuta(<Out()> ByRef Ritorno As SqlInt32, _
                                       <Out()> ByRef StringaErrore As SqlString, _
                                       ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                       ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                       ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                                       ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                                       ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                                       ByVal SwIgnoraScadenzaTempo As SqlTypes.SqlBoolean, _
                                       ByVal Valutazione As Byte, _
                                       <SqlFacet(MaxSize:=-1)> ByVal NoteValutazione As SqlTypes.SqlString)
        ' The same value names the procedure in every error text and is passed to LX001 as @I_P03.
        Dim mytipoprocedura As TipoProcedura = TipoProcedura.SPChiamataValuta
        ' No initializer, so the variable starts as Nothing. It stays Nothing in the rights-test
        ' path and whenever the failure comes before BeginTransaction, and the outer Catch relies
        ' on that to decide whether a rollback is possible.
        Dim mytran As SqlTransaction
        ' Starts as Nothing so the Finally block disposes a connection only when one was actually
        ' created.
        Dim myConn As SqlConnection = Nothing
        Dim strsql As String
        ' Starts as Nothing so the outer Catch closes a reader only if one was opened and is still
        ' open when an exception escapes a read.
        Dim myReader As SqlDataReader = Nothing
        Dim myCmd As SqlCommand = Nothing
        ' Messages sent through the pipe reach the calling client. The procedure still goes on to
        ' set Ritorno after each one, so a caller gets both a text and a code.
        Dim objPipe As SqlPipe = SqlContext.Pipe
        ' Filled from @@servername, trimmed and upper-cased. It is compared with the
        ' organization's HomeServer before the ticket is read, and with TicketServerModifica
        ' before the log rows are written.
        Dim MySiteSN As String
        Dim MyLoginNamePC As String
        ' Replaced by suser_sid(original_login()) when the first query returns a row. If that
        ' query returns no row, it stays the freshly allocated 86-byte array and is still written
        ' as the rating and modification operator.
        Dim MyLoginSID As Byte()
        ' Day-based value sent to LX001. Together with MyTimingModifiche and the year check after
        ' the call, it ties LX001's result to the current date.
        Dim MyTiming As Integer
        Dim MyTimingModifiche As Integer
        Dim i As Integer = 0
        ' One exception variable is shared by every Catch in the method, so its value is only
        ' meaningful inside the Catch that just assigned it.
        Dim Errore As Exception
        ' Receives Configurazione.InAggiornamento. It starts True, and both branches of the read
        ' set it again before it is tested.
        Dim Errore01 As Boolean
        Dim AttivaLogChiamate As Boolean
        ' Once set by any step, each later step is skipped by its If Not ErroreApertura guard, and
        ' control falls through to the rollback paired with that step.
        Dim ErroreApertura As Boolean = False
        ' Organization-level rule for tickets with no supplier. It is consulted only when
        ' SIDFornitoreAssegnato equals GUID_NULLO.
        Dim ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate As Boolean
        ' Contract-level rule, read from Contratti only when the ticket has a supplier. It stays
        ' False when no contract row matches.
        Dim ConsentiValutazioneChiamate As Boolean
        ' Allowed minutes after DataChiusura for tickets without supplier. A negative value would
        ' put the deadline before the closing time.
        Dim ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente As Int16
        Dim MinutiPerValutazioneChiamateUtente As Int16
        ' Captured once, so DataValutazione, DataModifica and every log row carry the same
        ' instant. The deadline test compares with Now instead, which is read a little later.
        Dim istanteAttuale As DateTime
        ' Holds the ticket's DataModifica. When that column is null, the assignment of Nothing
        ' makes it DateTime.MinValue, which is earlier than any real instant, so the -96 check
        ' passes.
        Dim Data As DateTime
        Dim DataValutazione As SqlDateTime
        Dim DataChiusura As SqlDateTime
        ' Last used progressive number of StoricoChiamateLogStatoEAssegnazioni. When the status
        ' changes, the value plus one is written both as the new counter and as the Progressivo of
        ' the inserted log row.
        Dim UltimoProgressivoLogStatoEAssegnazioni As Int32 = 0
        ' Last used modification number read from the ticket. It is incremented only when logging
        ' is active, and then shared by the ticket update and all modification log rows.
        Dim UltimoProgressivoModifica As Int32 = 0
        ' Receives the @O_P04 output of LX001, and is compared with a value derived from the
        ' current year.
        Dim NumeroModifica As Integer
        ' Stays INDEFINITO when no ticket row is found. In that case lastSid does not match
        ' either, so the call ends with -86 before the status is tested.
        Dim MyStatusChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        ' Assigned only in the logging branch, after the rating update, and compared with
        ' MyStatusChiamata to decide whether a status change is logged.
        Dim MyNuovoStatus As StatusChiamata
        ' Reset before each lookup. When no row is returned, the following comparison sees
        ' GUID_NULLO rather than the value left from the previous query.
        Dim lastSid As Guid
        Dim SIDPostazione As Guid
        ' These three group values, and the assigned operator below, are read from the ticket row
        ' only to be copied into the status log row.
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoAssegnato As Guid = GUID_NULLO
        ' Holds 86 bytes (indices 0 to 85). It is replaced by the value read from the ticket row,
        ' or by Nothing when that read fails.
        Dim SIDOperatoreAssegnato As Byte() = New Byte(85) {}
        ' GUID_NULLO here, whether the column is null or the value itself, selects the no-supplier
        ' rules from Organizzazioni instead of a Contratti lookup.
        Dim SIDFornitoreAssegnato As Guid
        Dim SIDContrattoAssegnato As Guid
        Dim HomeServer As String = ""
        ' Receives the TicketServerModifica column of Organizzazioni, trimmed and upper-cased. Log
        ' rows are written only when it equals MySiteSN.
        Dim lastLoginName As String = ""
        ' Set only when the rating is still inside its time window. It gates the rating update
        ' together with SwIgnoraScadenzaTempo. It does not gate the mail step, which runs whenever
        ' the update and logging succeed.
        Dim swInviaMail As Boolean = False

        Errore01 = True
        ' DATA_DUMMY is the marker for "no date", used for DataValutazione and DataChiusura when
        ' their columns are null.
        DataValutazione = DATA_DUMMY
        DataChiusura = DATA_DUMMY
        MyLoginSID = New Byte(85) {}
        MySiteSN = ""

        ' Step-level failures are caught and handled locally. Anything else, such as a typed
        ' getter on a null column or a cast failure, lands in the outer Catch, which rolls back
        ' and returns -1.
        Try
            ' When only execute rights are being tested, return 23 at once, with no connection,
            ' transaction or data change.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
            Else
                ' Default before any check. Each refusal and each failure branch below replaces it
                ' with its own code.
                Ritorno = 0
                istanteAttuale = Date.Now

                ' Imposta il timing
                MyTiming = DatePart(DateInterval.Day, istanteAttuale) * MOLTIPLICATORE
                ' Day of month times MOLTIPLICATORE, reduced modulo DIVISORE1. It is sent to LX001
                ' as @I_P01.
                MyTiming = MyTiming Mod DIVISORE1

                ' Month-based counterpart sent as @I_P02. For example, in the third month it is 3
                ' times MOLTIPLICATORE, reduced modulo DIVISORE2.
                MyTimingModifiche = DatePart(DateInterval.Month, istanteAttuale) * MOLTIPLICATORE
                MyTimingModifiche = MyTimingModifiche Mod DIVISORE2

                ' Clamp the rating into 0..10, so an input of 15 is stored and logged as 10.
                If Valutazione < 0 Then
                    Valutazione = 0
                End If
                If Valutazione > 10 Then
                    Valutazione = 10
                End If

                ' Apertura connessione
                myConn = New SqlConnection("context connection=true")
                ' The context connection runs inside the caller's session, so original_login() and
                ' @@servername below describe the caller and this server.
                myConn.Open()

                ' Every later exit path either commits at the end or rolls back. Any new branch
                ' must do one of the two.
                mytran = myConn.BeginTransaction


                ' Dati sull'utente collegato
                strsql = "select @@servername, original_login(), suser_sid(original_login())"

                ' A command on this connection must have Transaction set while the local
                ' transaction is open. Otherwise ADO.NET refuses to execute it, so every new
                ' SqlCommand below repeats this pattern.
                myCmd = New SqlCommand(strsql, myConn)
                myCmd.Transaction = mytran
                ' i records the current step and is printed in error texts. For example, i = 7
                ' gives "[SPChiamataValuta - 0007] - <message>".
                i = 1
                Try
                    ' The query returns one row of three columns: server name, login name and
                    ' login SID, read by position below.
                    myReader = myCmd.ExecuteReader()
                Catch Errore
                    ' A failed step sets ErroreApertura and sends its text through the pipe. The
                    ' matching Else further down then rolls back and returns -1.
                    ErroreApertura = True
                    ' Right("0000" & i, 4) left-pads the step to four digits. For example, i = 12
                    ' gives "000012", and the last four characters are "0012".
                    StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                    ' Only the text is sent here. The rollback and the -1 code come later, from
                    ' the Else branch paired with this step.
                    objPipe.Send(StringaErrore.ToString)
                End Try
                If Not ErroreApertura Then
                    With myReader
                        If .HasRows Then
                            .Read()

                            ' UCase(Trim()) makes both server-name comparisons insensitive to case
                            ' and surrounding spaces, because HomeServer and TicketServerModifica
                            ' get the same treatment.
                            MySiteSN = UCase(Trim(.GetString(0)))
                            Try
                                ' If the login name cannot be read, an empty name is used instead
                                ' of failing the call.
                                MyLoginNamePC = .GetString(1).Trim
                            Catch Errore
                                MyLoginNamePC = ""
                            End Try

                            Try
                                ' The caller's SID is written as SIDOperatoreValutazione and
                                ' SIDOperatoreModifica. If it cannot be read, a fixed SID literal
                                ' is used so the update still has a value.
                                MyLoginSID = .GetValue(2)
                            Catch Errore
                                MyLoginSID = StringToBinary("0x010100000000000512000000")
                            End Try
                        End If
                        ' The reader is closed before the next command, because the connection
                        ' allows only one open reader at a time.
                        .Close()
                    End With

                    i = 2
                    Try
                        ' Creating the command is guarded like every other step. A failure ends
                        ' with rollback and -1.
                        myCmd = New SqlCommand("LX001", myConn)
                        ' LX001 runs inside the same transaction, so anything it writes is undone
                        ' by any later rollback.
                        myCmd.CommandType = CommandType.StoredProcedure
                        myCmd.Transaction = mytran
                    Catch Errore
                        ErroreApertura = True
                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                        objPipe.Send(StringaErrore.ToString)
                    End Try
                    If Not ErroreApertura Then
                        Dim oParam As SqlParameter
                        Dim oParam1 As SqlParameter
                        Dim oParam2 As SqlParameter
                        Dim Param_P01 As String = "@I_P01"
                        Dim Param_P02 As String = "@I_P02"
                        Dim Param_P03 As String = "@I_P03"
                        Dim Param_P04 As String = "@O_P04"

                        ' @I_P01 and @I_P02 carry the day-based and month-based values, and @I_P03
                        ' carries the procedure code.
                        oParam1 = myCmd.Parameters.Add(Param_P01, SqlDbType.Int)
                        oParam1.Value = MyTiming
                        oParam1.Direction = ParameterDirection.Input

                        oParam2 = myCmd.Parameters.Add(Param_P02, SqlDbType.Int)
                        oParam2.Value = MyTimingModifiche
                        oParam2.Direction = ParameterDirection.Input

                        oParam = myCmd.Parameters.Add(Param_P03, SqlDbType.Int)
                        ' The enum value is sent as an int.
                        oParam.Value = mytipoprocedura
                        oParam.Direction = ParameterDirection.Input

                        ' oParam is reused for the output parameter, so after this line it refers
                        ' to @O_P04, which is the value read once the call returns.
                        oParam = myCmd.Parameters.Add(Param_P04, SqlDbType.Int)
                        oParam.Direction = ParameterDirection.Output

                        i = 3
                        Try
                            myCmd.ExecuteNonQuery()
                        Catch Errore
                            ErroreApertura = True
                            StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                            objPipe.Send(StringaErrore.ToString)
                        End Try

                        If Not ErroreApertura Then
                            ' The output value must equal the year times MOLTIPLICATORE modulo
                            ' DIVISORECORRETTO. Any other value stops the call with -3.
                            NumeroModifica = oParam.Value
                            If NumeroModifica = (DatePart(DateInterval.Year, istanteAttuale) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
                                ' Leggiamo la tabella configurazione per conoscere lo stato di aggiornamento
                                strsql = "select InAggiornamento from Configurazione"

                                myCmd = New SqlCommand(strsql, myConn)
                                myCmd.Transaction = mytran
                                i = 4
                                Try
                                    ' Only the first row of Configurazione is read, so with
                                    ' several rows the others are ignored.
                                    myReader = myCmd.ExecuteReader()
                                Catch Errore
                                    ErroreApertura = True
                                    StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                    objPipe.Send(StringaErrore.ToString)
                                End Try
                                If Not ErroreApertura Then
                                    With myReader
                                        If .HasRows Then
                                            .Read()
                                            ' InAggiornamento true, or no Configurazione row at
                                            ' all, stops the call with -4 before any ticket data
                                            ' is read.
                                            Errore01 = .GetBoolean(0)
                                        Else
                                            Errore01 = True
                                        End If
                                        .Close()
                                    End With

                                    If Not Errore01 Then
                                        ' Leggiamo la tabella Organizzazioni per avere l'home server e le impostazioni di valutazione
                                        lastSid = GUID_NULLO
                                        ' Only the row whose key equals SIDOrganizzazione is asked
                                        ' for. When no row comes back, lastSid stays GUID_NULLO
                                        ' and the call ends with -5.
                                        strsql = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate,"
                                        strsql = strsql & "   ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente"
                                        strsql = strsql & " from Organizzazioni"
                                        strsql = strsql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                        myCmd = New SqlCommand(strsql, myConn)
                                        myCmd.Transaction = mytran
                                        i = 5
                                        Try
                                            myReader = myCmd.ExecuteReader()
                                        Catch Errore
                                            ErroreApertura = True
                                            StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                            objPipe.Send(StringaErrore.ToString)
                                        End Try
                                        If Not ErroreApertura Then
                                            With myReader
                                                If .HasRows Then
                                                    .Read()

                                                    Dim x As Integer = 0
                                                    lastSid = .GetGuid(x)
                                                    x = x + 1
                                                    ' HomeServer is compared with MySiteSN, which is
                                                    ' already trimmed and upper-cased.
                                                    HomeServer = .GetString(1).Trim.ToUpper
                                                    x = x + 1
                                                    ' Index 2 is TicketServerModifica. A null value
                                                    ' there makes GetString throw, and the call ends
                                                    ' with -1 in the outer Catch.
                                                    lastLoginName = .GetString(x).Trim.ToUpper
                                                    x = x + 1
                                                    ' Columns from index 3 onward are read by position,
                                                    ' so the order must match the select list above.
                                                    AttivaLogChiamate = .GetBoolean(x)
                                                    x = x + 1
                                                    ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate = .GetBoolean(x)
                                                    x = x + 1
                                                    ' GetInt16 requires a smallint column. Any other
                                                    ' type throws, and the outer Catch returns -1.
                                                    ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente = .GetInt16(x)
                                                End If
                                                .Close()
                                            End With

                                            ' This matches only when the Organizzazioni row was
                                            ' found, because lastSid was reset just before the
                                            ' query.
                                            If lastSid = SIDOrganizzazione Then
                                                ' An organization with an empty HomeServer may be
                                                ' rated from any server. Otherwise only its home
                                                ' server may rate, and any other server gets -6.
                                                If HomeServer = MySiteSN Or Trim(HomeServer) = "" Then
                                                    ' Reset so that a ticket missing from
                                                    ' StoricoChiamate is detected by the lastSid
                                                    ' comparison after the read and ends with -86.
                                                    lastSid = GUID_NULLO
                                                    strsql = "select SIDOrganizzazione, DataModifica, SIDPostazioneContatto,"
                                                    strsql = strsql & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                    strsql = strsql & "   SIDFornitoreSupporto, SIDContratto, DataValutazione, DataChiusura,"
                                                    strsql = strsql & "   UltimoProgressivoLogStatoEAssegnazioni, UltimoProgressivoModifica,"
                                                    ' The status is computed in the same select, before
                                                    ' anything is written, so MyStatusChiamata is the
                                                    ' status before the rating.
                                                    strsql = strsql & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                    strsql = strsql & "   from StoricoChiamate"
                                                    strsql = strsql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    strsql = strsql & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                    strsql = strsql & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                    strsql = strsql & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                    myCmd = New SqlCommand(strsql, myConn)
                                                    myCmd.Transaction = mytran
                                                    i = 6
                                                    Try
                                                        myReader = myCmd.ExecuteReader()
                                                    Catch Errore
                                                        ErroreApertura = True
                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                        objPipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Not ErroreApertura Then
                                                        With myReader
                                                            If .HasRows Then
                                                                .Read()

                                                                ' Every column below is read by position and must
                                                                ' follow the select list order exactly.
                                                                Dim x As Integer = 0
                                                                ' The ticket's organization column is copied into
                                                                ' lastSid, so finding the row is what makes the
                                                                ' later comparison with SIDOrganizzazione succeed.
                                                                lastSid = .GetGuid(x)

                                                                x = x + 1
                                                                Try
                                                                    Data = .GetDateTime(x)
                                                                Catch Errore
                                                                    Data = Nothing
                                                                End Try
                                                                x = x + 1

                                                                ' GetGuid here has no Try. A null
                                                                ' SIDPostazioneContatto throws, and the call ends
                                                                ' with -1.
                                                                SIDPostazione = .GetGuid(x)
                                                                x = x + 1

                                                                ' The support group columns are read without a Try,
                                                                ' so a null in any of them ends the call with -1
                                                                ' through the outer Catch.
                                                                SIDTipoGruppoSupporto1 = .GetGuid(x)
                                                                x = x + 1
                                                                SIDTipoGruppoSupporto2 = .GetGuid(x)
                                                                x = x + 1
                                                                SIDGruppoAssegnato = .GetGuid(x)
                                                                x = x + 1

                                                                Try
                                                                    ' GetValue keeps the operator SID as raw bytes. A
                                                                    ' failed read leaves Nothing, which is later written
                                                                    ' into the assignment log.
                                                                    SIDOperatoreAssegnato = .GetValue(x)
                                                                Catch Errore
                                                                    SIDOperatoreAssegnato = Nothing
                                                                End Try
                                                                x = x + 1

                                                                Try
                                                                    ' A null supplier becomes GUID_NULLO, so the ticket
                                                                    ' is then judged by the organization's no-supplier
                                                                    ' settings.
                                                                    SIDFornitoreAssegnato = .GetGuid(x)
                                                                Catch Errore
                                                                    SIDFornitoreAssegnato = GUID_NULLO
                                                                End Try
                                                                x = x + 1

                                                                Try
                                                                    ' A null contract becomes GUID_NULLO and is still
                                                                    ' used in the Contratti lookup when a supplier is
                                                                    ' present.
                                                                    SIDContrattoAssegnato = .GetGuid(x)
                                                                Catch Errore
                                                                    SIDContrattoAssegnato = GUID_NULLO
                                                                End Try
                                                                x = x + 1

                                                                Try
                                                                    ' A null DataValutazione becomes DATA_DUMMY, so the
                                                                    ' ticket counts as not yet rated.
                                                                    DataValutazione = .GetDateTime(x)
                                                                Catch Errore
                                                                    DataValutazione = DATA_DUMMY
                                                                End Try
                                                                x = x + 1
                                                                Try
                                                                    ' A null DataChiusura becomes DATA_DUMMY, and that
                                                                    ' value is then the base for the deadline
                                                                    ' arithmetic.
                                                                    DataChiusura = .GetDateTime(x)
                                                                Catch Errore
                                                                    DataChiusura = DATA_DUMMY
                                                                End Try
                                                                x = x + 1
                                                                ' Both counters are read with GetInt32 and no Try,
                                                                ' so a null in either one ends the call with -1.
                                                                UltimoProgressivoLogStatoEAssegnazioni = .GetInt32(x)
                                                                x = x + 1
                                                                UltimoProgressivoModifica = .GetInt32(x)
                                                                x = x + 1
                                                                ' GetByte requires FNTicketStatus to return tinyint.
                                                                ' Any other type throws and ends with -1 in the
                                                                ' outer Catch.
                                                                MyStatusChiamata = .GetByte(x)
                                                            End If
                                                            .Close()
                                                        End With

                                                        If lastSid = SIDOrganizzazione Then
                                                            ' Only the four closed states may be rated. Any
                                                            ' other status returns -363.
                                                            If MyStatusChiamata = StatusChiamata.CHIUSA _
                                                               Or MyStatusChiamata = StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE _
                                                               Or MyStatusChiamata = StatusChiamata.CHIUSA_APPROVATA _
                                                               Or MyStatusChiamata = StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE Then

                                                                ' With a supplier, the rating rules come from the
                                                                ' matching contract. If no contract row matches,
                                                                ' ConsentiValutazioneChiamate stays False and the
                                                                ' call ends with -344.
                                                                If SIDFornitoreAssegnato <> GUID_NULLO Then
                                                                    strsql = "select ConsentiValutazioneChiamate, MinutiPerValutazioneChiamataUtente"
                                                                    strsql = strsql & " from Contratti"
                                                                    strsql = strsql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    strsql = strsql & "   and SIDFornitore = '" & SIDFornitoreAssegnato.ToString & "'"
                                                                    strsql = strsql & "   and SIDContratto = '" & SIDContrattoAssegnato.ToString & "'"
                                                                Else
                                                                    ' The no-supplier path builds a constant one-row
                                                                    ' select, so step 7 runs the same way in both cases.
                                                                    ' The values it returns are not consulted, because
                                                                    ' the test after it uses the organization's flag for
                                                                    ' tickets with no supplier.
                                                                    strsql = "select cast(0 as bit) as ConsentiValutazioneChiamate,"
                                                                    strsql = strsql & "  cast(0 as smallint) as MinutiPerValutazioneChiamateUtente"
                                                                End If

                                                                myCmd = New SqlCommand(strsql, myConn)
                                                                myCmd.Transaction = mytran
                                                                i = 7
                                                                Try
                                                                    myReader = myCmd.ExecuteReader()
                                                                Catch Errore
                                                                    ErroreApertura = True
                                                                    StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                    objPipe.Send(StringaErrore.ToString)
                                                                End Try
                                                                If Not ErroreApertura Then
                                                                    With myReader
                                                                        ' Only the first matching contract row is read. With
                                                                        ' no row, ConsentiValutazioneChiamate stays False
                                                                        ' and the minutes stay 0.
                                                                        If .HasRows Then
                                                                            .Read()

                                                                            Dim x As Integer = 0
                                                                            ConsentiValutazioneChiamate = .GetBoolean(x)
                                                                            x = x + 1
                                                                            ' GetInt16 requires
                                                                            ' MinutiPerValutazioneChiamataUtente to be a
                                                                            ' smallint column, otherwise it throws and the outer
                                                                            ' Catch returns -1.
                                                                            MinutiPerValutazioneChiamateUtente = .GetInt16(x)
                                                                        End If
                                                                        .Close()
                                                                    End With

                                                                    ' And binds tighter than Or, so this reads as (no
                                                                    ' supplier and the organization allows rating) or
                                                                    ' (supplier and the contract allows rating).
                                                                    If SIDFornitoreAssegnato = GUID_NULLO And ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate Or _
                                                                       SIDFornitoreAssegnato <> GUID_NULLO And ConsentiValutazioneChiamate Then
                                                                        If SIDFornitoreAssegnato = GUID_NULLO Then
                                                                            ' The rating is in time while DataChiusura plus the
                                                                            ' allowed minutes is still later than Now. For
                                                                            ' example, closed at 10:00 with 60 minutes means
                                                                            ' before 11:00. With 0 minutes the window is already
                                                                            ' over.
                                                                            If DateAdd(DateInterval.Minute, ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente, DataChiusura.Value) > Now Then
                                                                                swInviaMail = True
                                                                            End If
                                                                        Else
                                                                            ' Same window with the contract's minutes. For
                                                                            ' example, 1440 minutes after a closing at 10:00
                                                                            ' gives a deadline of 10:00 on the following day.
                                                                            If DateAdd(DateInterval.Minute, MinutiPerValutazioneChiamateUtente, DataChiusura.Value) > Now Then
                                                                                swInviaMail = True
                                                                            End If
                                                                        End If

                                                                        If AttivaLogChiamate Then
                                                                            ' Incremented before the update so the
                                                                            ' StoricoChiamate row and every
                                                                            ' StoricoChiamateLogModifiche row below share the
                                                                            ' same ProgressivoModifica. Without logging, the
                                                                            ' update writes back the unchanged value.
                                                                            UltimoProgressivoModifica = UltimoProgressivoModifica + 1
                                                                        End If

                                                                        ' A ticket can be rated only once. Once a
                                                                        ' DataValutazione exists, the call returns -342.
                                                                        If DataValutazione = DATA_DUMMY Then

                                                                            ' A DataModifica that is not earlier than the
                                                                            ' captured instant returns -96.
                                                                            If Data < istanteAttuale Then
                                                                                ' SwIgnoraScadenzaTempo lets an expired rating
                                                                                ' through. Otherwise the call returns -364.
                                                                                If swInviaMail = True Or SwIgnoraScadenzaTempo = True Then
                                                                                    strsql = "update StoricoChiamate"
                                                                                    ' istanteAttuale is written to both DataValutazione
                                                                                    ' and DataModifica, so the two columns of the rated
                                                                                    ' ticket are equal.
                                                                                    strsql = strsql & " set DataValutazione = " & TimeToSQLString(istanteAttuale) & ","
                                                                                    strsql = strsql & "   SIDOperatoreValutazione = " & BinaryToSQLString(MyLoginSID) & ","
                                                                                    ' Valutazione is already clamped, so the literal is
                                                                                    ' a number from 0 to 10. For example, 7 becomes "7".
                                                                                    strsql = strsql & "   Valutazione = " & Valutazione.ToString & ","
                                                                                    ' The notes are the only free text and go in as a
                                                                                    ' parameter instead of being concatenated, so quotes
                                                                                    ' in them need no escaping.
                                                                                    strsql = strsql & "   NoteValutazione = @NoteValutazione,"
                                                                                    strsql = strsql & "   DataModifica = " & TimeToSQLString(istanteAttuale) & ","
                                                                                    strsql = strsql & "   SIDOperatoreModifica = " & BinaryToSQLString(MyLoginSID) & ","
                                                                                    ' This is the incremented number when logging is on,
                                                                                    ' and the value just read when it is off.
                                                                                    strsql = strsql & "   UltimoProgressivoModifica = " & CStr(UltimoProgressivoModifica)
                                                                                    ' The update uses the same four-part key as the
                                                                                    ' ticket read, so it affects only the row that was
                                                                                    ' checked.
                                                                                    strsql = strsql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    strsql = strsql & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                    strsql = strsql & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                    strsql = strsql & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                    myCmd = New SqlCommand(strsql, myConn)
                                                                                    myCmd.Transaction = mytran
                                                                                    ' Size -1 maps to nvarchar(max), which matches the
                                                                                    ' SqlFacet(MaxSize:=-1) on the input.
                                                                                    myCmd.Parameters.Add("@NoteValutazione", SqlDbType.NVarChar, -1).Value = If(NoteValutazione.IsNull, "", NoteValutazione.Value)
                                                                                    i = 8
                                                                                    Try
                                                                                        ' If the key matches no row, ExecuteNonQuery still
                                                                                        ' succeeds with zero rows and the flow continues.
                                                                                        myCmd.ExecuteNonQuery()
                                                                                    Catch Errore
                                                                                        ErroreApertura = True
                                                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                        objPipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Not ErroreApertura Then
                                                                                        If AttivaLogChiamate Then
                                                                                            ' Se la chiamata è stata modificata su questo server aggiorniamo i log
                                                                                            If lastLoginName.Trim.ToUpper = MySiteSN.Trim.ToUpper Then
                                                                                                ' Read after the update, within the same
                                                                                                ' transaction, so the new status reflects the rating
                                                                                                ' just stored.
                                                                                                MyNuovoStatus = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata(myConn, mytran, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                                                                                                ' The log counter and its log row are written only
                                                                                                ' when the rating changed the computed status.
                                                                                                If MyStatusChiamata <> MyNuovoStatus Then
                                                                                                    strsql = "update StoricoChiamate"
                                                                                                    ' The counter goes up by one. For example, 4 becomes
                                                                                                    ' 5, and 5 is also used as the Progressivo of the
                                                                                                    ' row inserted next.
                                                                                                    strsql = strsql & " set UltimoProgressivoLogStatoEAssegnazioni = " & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString
                                                                                                    strsql = strsql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                    strsql = strsql & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                    strsql = strsql & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                    strsql = strsql & "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                                                                    myCmd = New SqlCommand(strsql, myConn)
                                                                                                    myCmd.Transaction = mytran
                                                                                                    i = 9
                                                                                                    Try
                                                                                                        myCmd.ExecuteNonQuery()
                                                                                                    Catch Errore
                                                                                                        ErroreApertura = True
                                                                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                        objPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                    If Not ErroreApertura Then
                                                                                                        strsql = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                        strsql = strsql & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                        strsql = strsql & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                        strsql = strsql & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                        strsql = strsql & "   DataModifica, SIDOperatoreModifica)"
                                                                                                        strsql = strsql & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                        strsql = strsql & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                        strsql = strsql & AnnoRiferimento.ToString & ","
                                                                                                        strsql = strsql & NumeroChiamata.ToString & ","
                                                                                                        strsql = strsql & (UltimoProgressivoLogStatoEAssegnazioni + 1).ToString & ","
                                                                                                        ' The logged StatoChiamata is computed again inside
                                                                                                        ' the insert, which gives the post-update status.
                                                                                                        strsql = strsql & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                        strsql = strsql & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                        strsql = strsql & AnnoRiferimento.ToString & ","
                                                                                                        strsql = strsql & NumeroChiamata.ToString & "),"
                                                                                                        ' The group values come straight from the ticket
                                                                                                        ' row, which the three GetGuid reads guaranteed were
                                                                                                        ' not null.
                                                                                                        strsql = strsql & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                        strsql = strsql & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                        strsql = strsql & "'" & SIDGruppoAssegnato.ToString & "',"
                                                                                                        strsql = strsql & BinaryToSQLString(SIDOperatoreAssegnato) & ","
                                                                                                        strsql = strsql & TimeToSQLString(istanteAttuale) & ","
                                                                                                        strsql = strsql & BinaryToSQLString(MyLoginSID) & ")"

                                                                                                        myCmd = New SqlCommand(strsql, myConn)
                                                                                                        myCmd.Transaction = mytran
                                                                                                        i = 10
                                                                                                        Try
                                                                                                            myCmd.ExecuteNonQuery()
                                                                                                        Catch Errore
                                                                                                            ErroreApertura = True
                                                                                                            Ritorno = -1
                                                                                                            StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                            objPipe.Send(StringaErrore.ToString)
                                                                                                        End Try

                                                                                                    Else
                                                                                                        ' Failure of the counter update at step 9 ends the
                                                                                                        ' same way, with -1.
                                                                                                        Ritorno = -1
                                                                                                    End If
                                                                                                End If

                                                                                                ' Reached both when the status did not change and
                                                                                                ' after the status log was written successfully.
                                                                                                If Not ErroreApertura Then
                                                                                                    ' Inseriamo la nuova riga di log
                                                                                                    strsql = "insert into StoricoChiamateLogModifiche"
                                                                                                    strsql = strsql & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                    strsql = strsql & " DataModifica, SIDOperatoreModifica)"
                                                                                                    strsql = strsql & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                    strsql = strsql & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                    strsql = strsql & AnnoRiferimento.ToString & ", " & NumeroChiamata.ToString & ", "
                                                                                                    strsql = strsql & UltimoProgressivoModifica & ","
                                                                                                    strsql = strsql & TimeToSQLString(istanteAttuale) & ","
                                                                                                    strsql = strsql & BinaryToSQLString(MyLoginSID) & ")"

                                                                                                    myCmd = New SqlCommand(strsql, myConn)
                                                                                                    myCmd.Transaction = mytran
                                                                                                    i = 11
                                                                                                    Try
                                                                                                        myCmd.ExecuteNonQuery()
                                                                                                    Catch Errore
                                                                                                        ErroreApertura = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                        objPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If

                                                                                                If Not ErroreApertura Then
                                                                                                    ' The status field is logged only when the status
                                                                                                    ' actually changed, with the old and new values as
                                                                                                    ' byte numbers.
                                                                                                    If MyStatusChiamata <> MyNuovoStatus Then
                                                                                                        ' Inseriamo la modifica dello status della chiamata
                                                                                                        strsql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoStatusChiamata, CType(MyStatusChiamata, Byte).ToString, CType(MyNuovoStatus, Byte).ToString)
                                                                                                        myCmd = New SqlCommand(strsql, myConn)
                                                                                                        myCmd.Transaction = mytran
                                                                                                        i = 12
                                                                                                        Try
                                                                                                            myCmd.ExecuteNonQuery()
                                                                                                        Catch Errore
                                                                                                            ErroreApertura = True
                                                                                                            Ritorno = -1
                                                                                                            StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                            objPipe.Send(StringaErrore.ToString)
                                                                                                        End Try
                                                                                                    End If
                                                                                                End If

                                                                                                If Not ErroreApertura Then
                                                                                                    ' Inseriamo la modifica della data di valutazione della chiamata
                                                                                                    strsql = FunzioniLogModifiche.StringaModificaChiamataData(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoDataValutazione, CType(DATA_DUMMY, DateTime), istanteAttuale)
                                                                                                    myCmd = New SqlCommand(strsql, myConn)
                                                                                                    myCmd.Transaction = mytran
                                                                                                    i = 13
                                                                                                    Try
                                                                                                        myCmd.ExecuteNonQuery()
                                                                                                    Catch Errore
                                                                                                        ErroreApertura = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                        objPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If

                                                                                                If Not ErroreApertura Then
                                                                                                    ' Inseriamo la modifica del SIDOperatoreValutazione
                                                                                                    strsql = FunzioniLogModifiche.StringaModificaChiamataSID(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                                         UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoSIDOperatoreValutazione, Nothing, MyLoginSID)
                                                                                                    myCmd = New SqlCommand(strsql, myConn)
                                                                                                    myCmd.Transaction = mytran
                                                                                                    i = 14
                                                                                                    Try
                                                                                                        myCmd.ExecuteNonQuery()
                                                                                                    Catch Errore
                                                                                                        ErroreApertura = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                        objPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If

                                                                                                If Not ErroreApertura Then
                                                                                                    ' Inseriamo la modifica del valore della valutazione
                                                                                                    strsql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoValutazione, "", Valutazione.ToString)
                                                                                                    myCmd = New SqlCommand(strsql, myConn)
                                                                                                    myCmd.Transaction = mytran
                                                                                                    i = 15
                                                                                                    Try
                                                                                                        myCmd.ExecuteNonQuery()
                                                                                                    Catch Errore
                                                                                                        ErroreApertura = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                        objPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If

                                                                                                If Not ErroreApertura Then
                                                                                                    ' Inseriamo la modifica del testo delle note
                                                                                                    strsql = FunzioniLogModifiche.StringaModificaChiamataTesto(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, UltimoProgressivoModifica, CodiceCampoModificatoInChiamata.CampoNoteValutazione, "", If(NoteValutazione.IsNull, "", NoteValutazione.Value))
                                                                                                    myCmd = New SqlCommand(strsql, myConn)
                                                                                                    myCmd.Transaction = mytran
                                                                                                    i = 16
                                                                                                    Try
                                                                                                        myCmd.ExecuteNonQuery()
                                                                                                    Catch Errore
                                                                                                        ErroreApertura = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & mytipoprocedura.ToString & " - " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
                                                                                                        objPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If
                                                                                            Else
                                                                                                ' chiusura con errore
                                                                                                ErroreApertura = True
                                                                                                ' Returning -94 here rolls back the rating update
                                                                                                ' done at step 8.
                                                                                                Ritorno = -94
                                                                                            End If
                                                                                        End If

                                                                                        ' Reached with no error either when logging is off
                                                                                        ' or when all log rows were written on the matching
                                                                                        ' server.
                                                                                        If Not ErroreApertura Then
                                                                                            ' Inviamo una mail al cliente e/o al fornitore per informarlo della valutazione
                                                                                            Dim Mail As OggettoMail
                                                                                            Dim swMailInviata As Boolean = False

                                                                                            ' Mail is created on the same connection and
                                                                                            ' transaction. Its work commits or rolls back with
                                                                                            ' the rating.
                                                                                            Mail = New OggettoMail(myConn, mytran, SIDOrganizzazione)

                                                                                            ' The status passed here is the one read before the
                                                                                            ' update, not MyNuovoStatus.
                                                                                            swMailInviata = Mail.InviaMessaggi_TicketValutazione(SIDTipoChiamata, AnnoRiferimento, _
                                                                                                                                        NumeroChiamata, MyStatusChiamata)

                                                                                            If swMailInviata Then
                                                                                                ' Both 2 (mail sent) and 20 (mail not sent) commit
                                                                                                ' the rating, so a mail failure does not undo it.
                                                                                                Ritorno = 2
                                                                                            Else
                                                                                                Ritorno = 20
                                                                                            End If

                                                                                            ' Tutto ok, committiamo
                                                                                            mytran.Commit()
                                                                                        Else
                                                                                            ' Qualche errore è avvenuto
                                                                                            mytran.Rollback()
                                                                                        End If
                                                                                    Else
                                                                                        ' Failure of the StoricoChiamate update at step 8.
                                                                                        mytran.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' scaduto il tempo
                                                                                    mytran.Rollback()
                                                                                    Ritorno = -364
                                                                                End If
                                                                            Else
                                                                                mytran.Rollback()
                                                                                Ritorno = -96
                                                                            End If
                                                                        Else
                                                                            ' Reached when DataValutazione was not null, so the
                                                                            ' ticket already had a rating.
                                                                            mytran.Rollback()
                                                                            ' La chiamata è già stata valutata
                                                                            Ritorno = -342
                                                                        End If
                                                                    Else
                                                                        ' chiusura con errore
                                                                        mytran.Rollback()
                                                                        ' Non puo' valutare
                                                                        If SIDFornitoreAssegnato = GUID_NULLO Then
                                                                            ' -343 means the organization does not allow rating
                                                                            ' tickets that have no supplier. -344 means the
                                                                            ' contract does not allow rating.
                                                                            Ritorno = -343
                                                                        Else
                                                                            Ritorno = -344
                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' Failure of the Contratti or constant select at
                                                                    ' step 7.
                                                                    mytran.Rollback()
                                                                    Ritorno = -1
                                                                End If
                                                            Else
                                                                ' Open, in-progress and other non-closed statuses,
                                                                ' as returned by FNTicketStatus, end here.
                                                                mytran.Rollback()
                                                                Ritorno = -363
                                                            End If
                                                        Else
                                                            ' No ticket row matched the four-part key under this
                                                            ' organization.
                                                            mytran.Rollback()
                                                            ' La chiamata non appartiene all'organizzazione
                                                            Ritorno = -86
                                                        End If
                                                    Else
                                                        ' Failure of the ticket read at step 6.
                                                        mytran.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    ' The organization exists but belongs to another
                                                    ' server.
                                                    mytran.Rollback()
                                                    Ritorno = -6
                                                End If
                                            Else
                                                ' Also reached when Organizzazioni has no row for
                                                ' the given organization, since lastSid then stays
                                                ' GUID_NULLO.
                                                mytran.Rollback()
                                                ' Le organizzazioni non corrispondono
                                                Ritorno = -5
                                            End If
                                        Else
                                            ' Failure of the Organizzazioni read at step 5.
                                            mytran.Rollback()
                                            Ritorno = -1
                                        End If
                                    Else
                                        ' Configurazione reports an update in progress, or has no
                                        ' row.
                                        mytran.Rollback()
                                        Ritorno = -4
                                    End If
                                Else
                                    ' Failure of the Configurazione read at step 4.
                                    mytran.Rollback()
                                    Ritorno = -1
                                End If
                            Else
                                ' LX001 ran but its output did not match the year-derived value.
                                mytran.Rollback()
                                Ritorno = -3
                            End If
                        Else
                            ' Failure of the LX001 call at step 3.
                            mytran.Rollback()
                            Ritorno = -1
                        End If
                    Else
                        ' Failure while creating the LX001 command at step 2.
                        mytran.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' Failure of the first query, at step 1, which reads server and login.
                    mytran.Rollback()
                    Ritorno = -1
                End If
            End If
        Catch Errore
            ' Unexpected errors carry "0000 - LP:" plus the last step reached. For example, a
            ' failure during step 6 gives "[SPChiamataValuta - 0000 - LP: 0006] - <message>".
            StringaErrore = "[" & mytipoprocedura.ToString & " - 0000 - LP: " & Right("0000" & i.ToString, 4) & "] - " & Errore.Message
            objPipe.Send(StringaErrore.ToString)
            ' A reader is still open when the exception came from a getter during a read, for
            ' example GetGuid on a null column.
            If Not myReader Is Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
            ' mytran is Nothing when the failure happened before BeginTransaction, such as in
            ' myConn.Open.
            If Not (mytran Is Nothing) Then
                ' An exception from the mail step also ends here, so the rating update and log
                ' rows are rolled back and Ritorno becomes -1.
                mytran.Rollback()
            End If
            Ritorno = -1
        Finally
            ' Runs on every path, including the rights test, where no connection was created and
            ' myConn is still Nothing.
            If Not myConn Is Nothing Then myConn.Dispose()
        End Try
    End Sub
End Class

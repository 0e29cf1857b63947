' Removes the link between a principal ticket and one of its dependent tickets, as a SQL Server
' CLR procedure working inside a single transaction on the context connection. Control goes
' through a fixed chain of checks: the rights-test shortcut, the server name and caller SID, a
' gate through LX001, the database update flag, the organization and its home server, two distinct
' tickets that both exist, and the link between them. Only then does it delete the link, suspend
' the dependent ticket through SPChiamataSospendi when FNIsTicketActivelyDepending reports False,
' and write optional worklog rows on both tickets. Each failed check rolls back and sets its own
' negative code in Ritorno, while full success commits and returns 6. StatoSubProc follows the
' stage reached so that every error text says where it stopped.
Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

#Region "Stored Procedures degli Operatori"

    ''' <summary>
    ''' Each ticket is identified by three values, a type SID, a reference year and a number, all
    ''' scoped by SIDOrganizzazione. Ritorno receives one of the codes listed below. StringaErrore
    ''' receives the text of the last error, prefixed with the procedure type and a four-digit stage
    ''' number. TestoWorkinfo has no size limit (MaxSize -1) and SwPublic only feeds the worklog
    ''' rows.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataRimuoviChiamataDipendente( _
    <Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
    <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
    ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
    ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
    ByVal ChiamataPrincipaleSIDTipoChiamata As SqlTypes.SqlGuid, _
    ByVal ChiamataPrincipaleAnnoRiferimento As SqlTypes.SqlInt16, _
    ByVal ChiamataPrincipaleNumeroChiamata As SqlTypes.SqlInt32, _
    ByVal ChiamataDipendenteSIDTipoChiamata As SqlTypes.SqlGuid, _
    ByVal ChiamataDipendenteAnnoRiferimento As SqlTypes.SqlInt16, _
    ByVal ChiamataDipendenteNumeroChiamata As Integer, _
    <Microsoft.SqlServer.Server.SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlTypes.SqlString, _
    ByVal SwPublic As SqlTypes.SqlBoolean)

        'Tipo della Procedura
        Dim TipoProceduraCorrente As TipoProcedura = TipoProcedura.SPChiamataRimuoviChiamataDipendente

        'Esito (in uscita)
        '   0 Nessun problema
        '   6 Chiamata dipendente rimossa
        '  23 Verifica dei diritti di esecuzione

        '  -1 Errore generico
        '  -3 Struttura del DB non corretta per l'esecuzione della Stored Procedure
        '  -4 Database in fase di aggiornamento
        '  -5 Organizzazione inesistente
        '  -6 L'organizzazione appartiene ad un altro mandante

        '-326 Chiamata principale non trovata
        '-328 Chiamata dipendente non trovata
        '-338 La chiamata principale coincide con la chiamata dipendente
        '-358 Chiamata Dipendente non collegata alla chiamata indicata
        '-359 Rimozione della chiamata dipendente non consentita

        'Variabili

        'Object
        Dim ParamV, ParamCodiceCliente, ParamCodiceServizio, ParamCodiceArticolo, ParamRitorno As SqlClient.SqlParameter
        ' The parameter variables for the SPChiamataSospendi call are kept apart so that @Ritorno
        ' and @StringaErrore can still be read after execution, even though ParamGenericoV is
        ' overwritten by each later parameter.
        Dim ParamStringaErrore, ParamSwTestaDirittiEsecuzione As SqlClient.SqlParameter
        ' SwOk starts False so that, if the dependency query at stage 10 returns no row, the
        ' dependent ticket is still suspended. SwErrore relies on the Boolean default of False.
        ' Once a stage sets it, the final test rolls the transaction back and returns -1.
        Dim DaStoricizzare As Boolean, SwOk As Boolean = False, SwErrore As Boolean

        'Stringhe di Appoggio
        Dim Q, Parametro As String

        'Integer
        Dim IdxFld, Chiave1, Chiave2, Esito As Integer

        'Date
        Dim DataOra As DateTime

        'Short
        Dim StatoSubProc As Short = 0

        'ByteArray
        Dim ByteWorkinfo(85), ByteWorkinfoChiamata(85) As Byte

        'Stringhe
        Dim SOrganizzazione As String, SMandante As String = ""
        Dim SwTestata As Boolean = False

        'Altro
        Dim DatabaseInAggiornamento As Boolean = True
        Dim ParamGenericoV As SqlClient.SqlParameter
        Dim PipeSQL As SqlPipe = SqlContext.Pipe
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim sqlConn As SqlClient.SqlConnection = Nothing
        Dim sqlTrans As SqlClient.SqlTransaction
        Dim sqlReader As SqlClient.SqlDataReader = Nothing
        Dim Q1, Q2, Q3 As String
        Dim SwErroreSP As Boolean
        ' SIDOrganizzazioneChiamata serves as the "row found" marker for the organization,
        ' principal ticket, dependent ticket and link lookups. It is reset to GUID_NULLO before
        ' each query, and comparing it with SIDOrganizzazione afterwards tells whether that query
        ' returned its row.
        Dim SIDOrganizzazioneChiamata, SIDTipoChiamataChiamata As System.Guid
        Dim CodiceClienteChiamata, CodiceServizioChiamata, CodiceArticoloChiamata As String
        Dim SwDaTracciare As Boolean

        ' Exceptions that no stage's own Try catches end in the Catch at the bottom, which rolls
        ' back and returns -1. Examples are GetBoolean or GetString on a NULL column, or a failed
        ' cast of an output value.
        Try

            ' Rights test: when the caller passes True, the procedure only reports 23 and touches
            ' no data, returning before any connection is opened.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                ' Leaving the Try through GoTo still runs Finally, where sqlConn is still Nothing,
                ' so nothing is disposed and StringaErrore is returned empty.
                GoTo Uscita
            End If

            'Inizializzazione
            Ritorno = 0
            ' DataOra is taken once so that the LX001 keys, the year check and the DataCreazione
            ' of both worklog rows all use the same instant, even if the call spans midnight.
            DataOra = Now
            ' In Visual Basic, * binds tighter than Mod, so each key is (day or month times
            ' MOLTIPLICATORE) Mod its divisor. The two keys are sent to LX001 as @I_P01 and
            ' @I_P02.
            Chiave1 = DatePart(DateInterval.Day, DataOra) * MOLTIPLICATORE Mod DIVISORE1
            Chiave2 = DatePart(DateInterval.Month, DataOra) * MOLTIPLICATORE Mod DIVISORE2

            ' The context connection runs inside the calling session, so @@servername and
            ' original_login() below describe the server and the login executing this procedure.
            sqlConn = New SqlClient.SqlConnection("context connection=true")
            sqlConn.Open()
            ' All reads and writes below share this one transaction. Every exit from the nested
            ' Ifs ends with one Commit or one Rollback, and any new branch must end the same way.
            sqlTrans = sqlConn.BeginTransaction

            '   Lettura del Server Corrente, del SID dell'utenza
            '   ------------------------------------------------

            Q = "select @@servername, suser_sid(original_login())"
            sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
            ' Every command must be bound to sqlTrans: ADO.NET refuses to execute a command on a
            ' connection with a pending local transaction unless the command's Transaction is set
            ' to it.
            sqlCmd.Transaction = sqlTrans
            ' StatoSubProc runs from 1 to 13 as the stages advance. Each stage's error text shows
            ' its number, and the outer Catch reports the last stage reached.
            StatoSubProc = 1
            Try
                sqlReader = sqlCmd.ExecuteReader
            Catch SqlEx As Exception
                SwErrore = True
                ' Stage errors read "[type - stage] - message". The stage is padded by
                ' Right("0000" & n, 4): stage 7 gives "00007", whose last four characters are
                ' "0007". The same text is sent to the client through the SQL pipe.
                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                PipeSQL.Send(StringaErrore.ToString)
            End Try

            If SwErrore = False Then
                With sqlReader
                    If .HasRows Then
                        .Read()
                        ' This is the server name, trimmed and upper-cased, which is compared
                        ' later with the organization's HomeServer.
                        SMandante = UCase(Trim(.GetString(0)))
                        Try
                            ' suser_sid returns varbinary, read here as a byte array. It
                            ' identifies the caller, is compared with the ticket's assigned
                            ' operator before the delete, and is written as SIDOperatoreCreazione
                            ' in the worklog rows.
                            ByteWorkinfo = CType(.GetValue(1), Byte())
                        Catch EX As Exception
                            ' When the SID column is NULL, casting DBNull to Byte() throws, and
                            ' this fixed value converted by StringToBinary is used instead.
                            ByteWorkinfo = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection. Each lookup below closes its reader in the same way before
                    ' branching.
                    .Close()
                End With

                StatoSubProc = 2
                Try
                    ' LX001 is called with the two date keys and the procedure type. Its output
                    ' @O_P04 is checked against a value derived from the year before any ticket
                    ' data is read.
                    sqlCmd = New SqlClient.SqlCommand("LX001", sqlConn)
                    sqlCmd.CommandType = CommandType.StoredProcedure
                    sqlCmd.Transaction = sqlTrans
                Catch SqlEx As Exception
                    SwErrore = True
                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                    PipeSQL.Send(StringaErrore.ToString)
                End Try

                If SwErrore = False Then
                    '   Parametri Standard
                    '   ------------------
                    Parametro = "@I_P01"
                    ParamV = sqlCmd.Parameters.Add(Parametro, SqlDbType.Int)
                    ParamV.Value = Chiave1
                    ParamV.Direction = ParameterDirection.Input

                    Parametro = "@I_P02"
                    ParamV = sqlCmd.Parameters.Add(Parametro, SqlDbType.Int)
                    ParamV.Value = Chiave2
                    ParamV.Direction = ParameterDirection.Input

                    Parametro = "@I_P03"
                    ParamV = sqlCmd.Parameters.Add(Parametro, SqlDbType.Int)
                    ' @I_P03 carries TipoProceduraCorrente, the value that identifies this
                    ' procedure to LX001.
                    ParamV.Value = TipoProceduraCorrente
                    ParamV.Direction = ParameterDirection.Input

                    Parametro = "@O_P04"
                    ' ParamV is reused for every parameter, so after this line it points at
                    ' @O_P04. The read of ParamV.Value after execution depends on @O_P04 being the
                    ' last parameter added through ParamV.
                    ParamV = sqlCmd.Parameters.Add(Parametro, SqlDbType.Int)
                    ParamV.Direction = ParameterDirection.Output
                    '   Esecuzione della Stored Procedure
                    '   ---------------------------------
                    StatoSubProc = 3
                    Try
                        sqlCmd.ExecuteNonQuery()
                    Catch SqlEx As Exception
                        SwErrore = True
                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                        PipeSQL.Send(StringaErrore.ToString)
                    End Try

                    If SwErrore = False Then
                        ' CType throws if LX001 leaves the output NULL. The call then ends in the
                        ' outer Catch with -1 instead of taking the -3 branch.
                        Esito = CType(ParamV.Value, Integer)

                        '   Impostazione Standard dell'Esito della Stored Procedure
                        '   =================================================================
                        If Esito = DatePart(DateInterval.Year, DataOra) * MOLTIPLICATORE Mod DIVISORECORRETTO Then

                            '   Interruzione del processo in caso di Database in Aggiornamento
                            '   ==============================================================
                            Q = "select InAggiornamento from Configurazione"
                            ' The configuration flag is read inside the transaction, so the
                            ' procedure stops with -4 while the database is marked as being
                            ' updated.
                            sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                            sqlCmd.Transaction = sqlTrans
                            StatoSubProc = 4
                            Try
                                sqlReader = sqlCmd.ExecuteReader
                            Catch SqlEx As Exception
                                SwErrore = True
                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                PipeSQL.Send(StringaErrore.ToString)
                            End Try

                            If SwErrore = False Then
                                With sqlReader
                                    ' With no row in Configurazione, DatabaseInAggiornamento stays
                                    ' True, so the procedure also stops with -4.
                                    If .HasRows Then
                                        .Read()
                                        ' A NULL InAggiornamento makes GetBoolean throw, ending in
                                        ' the outer Catch with -1.
                                        DatabaseInAggiornamento = .GetBoolean(0)
                                    Else
                                        DatabaseInAggiornamento = True
                                    End If

                                    .Close()
                                End With

                                If DatabaseInAggiornamento = False Then
                                    '       Lettura dell'Organizzazione dalla Tabella delle Organizzazioni
                                    '       ==============================================================
                                    SIDOrganizzazioneChiamata = GUID_NULLO
                                    Q = "select SIDOrganizzazione, HomeServer"
                                    Q &= " from Organizzazioni"
                                    ' The organization SID is written into the query text as a
                                    ' quoted literal. Every key in the queries below is passed the
                                    ' same way, except TestoWorkinfo.
                                    Q &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                    sqlCmd.Transaction = sqlTrans
                                    StatoSubProc = 5
                                    Try
                                        sqlReader = sqlCmd.ExecuteReader
                                    Catch SqlEx As Exception
                                        SwErrore = True
                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                        PipeSQL.Send(StringaErrore.ToString)
                                    End Try
                                    If SwErrore = False Then
                                        With sqlReader
                                            If .HasRows Then
                                                .Read()
                                                IdxFld = 0
                                                SIDOrganizzazioneChiamata = .GetGuid(IdxFld) : IdxFld += 1
                                                ' HomeServer is read with GetString, which throws on
                                                ' NULL. A NULL HomeServer therefore ends in the
                                                ' outer Catch with -1 and is not treated as blank.
                                                SOrganizzazione = .GetString(1).Trim.ToUpper
                                            End If

                                            .Close()
                                        End With

                                        ' If the query returned no row, the marker is still
                                        ' GUID_NULLO, the organization counts as missing, and the
                                        ' result is -5.
                                        If SIDOrganizzazioneChiamata = SIDOrganizzazione Then
                                            ' The organization must belong to this server: its
                                            ' HomeServer must equal the server name read at stage
                                            ' 1 or be blank, otherwise -6. Both sides are trimmed
                                            ' and upper-cased, so a HomeServer of "srv1 " matches
                                            ' a server named "SRV1".
                                            If SOrganizzazione = SMandante Or Trim(SOrganizzazione) = "" Then
                                                '       Controllo che la chiamata principale sia diversa dalla chiamata dipendente
                                                '       ==========================================================================
                                                If ChiamataPrincipaleSIDTipoChiamata <> ChiamataDipendenteSIDTipoChiamata Or _
                                                    ChiamataPrincipaleAnnoRiferimento <> ChiamataDipendenteAnnoRiferimento Or _
                                                    ChiamataPrincipaleNumeroChiamata <> ChiamataDipendenteNumeroChiamata Then
                                                    ' To get here, at least one of type, year or number
                                                    ' must differ between the two tickets. If all three
                                                    ' are equal the ticket would be unlinked from
                                                    ' itself, so -338 is returned.
                                                    SIDOrganizzazioneChiamata = GUID_NULLO
                                                    Q = "select SIDOrganizzazione"
                                                    Q &= " from StoricoChiamate"
                                                    Q &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                    Q &= "   and SIDTipoChiamata = '" & ChiamataPrincipaleSIDTipoChiamata.ToString & "'"
                                                    Q &= "   and AnnoRiferimento = " & ChiamataPrincipaleAnnoRiferimento.ToString
                                                    ' The principal ticket is looked up in
                                                    ' StoricoChiamate under the same organization. If no
                                                    ' row comes back, the marker stays reset and the
                                                    ' result is -326.
                                                    Q &= "   and NumeroChiamata = " & ChiamataPrincipaleNumeroChiamata.ToString

                                                    sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                                    sqlCmd.Transaction = sqlTrans
                                                    StatoSubProc = 6
                                                    Try
                                                        sqlReader = sqlCmd.ExecuteReader
                                                    Catch SqlEx As Exception
                                                        SwErrore = True
                                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                        PipeSQL.Send(StringaErrore.ToString)
                                                    End Try
                                                    If SwErrore = False Then
                                                        With sqlReader
                                                            If .HasRows Then
                                                                .Read()
                                                                SIDOrganizzazioneChiamata = .GetGuid(0)
                                                            End If

                                                            .Close()
                                                        End With

                                                        ' With the principal ticket found, the same check is
                                                        ' repeated for the dependent ticket.
                                                        If SIDOrganizzazione = SIDOrganizzazioneChiamata Then
                                                            '       Lettura della chiamata dipendente
                                                            '       =================================
                                                            SIDOrganizzazioneChiamata = GUID_NULLO
                                                            ' Besides the marker, this reads
                                                            ' SIDOperatoreAssegnato, the operator the dependent
                                                            ' ticket is assigned to. It is kept as bytes for the
                                                            ' comparison before the delete.
                                                            Q = "select SIDOrganizzazione, SIDOperatoreAssegnato"
                                                            Q &= " from StoricoChiamate"
                                                            Q &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                            Q &= "   and SIDTipoChiamata = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                            Q &= "   and AnnoRiferimento = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                            Q &= "   and NumeroChiamata = " & ChiamataDipendenteNumeroChiamata.ToString

                                                            sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                                            sqlCmd.Transaction = sqlTrans
                                                            StatoSubProc = 7
                                                            Try
                                                                sqlReader = sqlCmd.ExecuteReader
                                                            Catch SqlEx As Exception
                                                                SwErrore = True
                                                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                                PipeSQL.Send(StringaErrore.ToString)
                                                            End Try
                                                            If SwErrore = False Then
                                                                With sqlReader
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        IdxFld = 0
                                                                        SIDOrganizzazioneChiamata = .GetGuid(IdxFld) : IdxFld += 1
                                                                        Try
                                                                            ' A NULL assigned operator makes the cast throw, and
                                                                            ' ByteWorkinfoChiamata is set to Nothing instead.
                                                                            ByteWorkinfoChiamata = CType(.GetValue(IdxFld), Byte())
                                                                        Catch EX As Exception
                                                                            ByteWorkinfoChiamata = Nothing
                                                                        End Try
                                                                    End If

                                                                    .Close()
                                                                End With

                                                                ' If the dependent ticket is missing from
                                                                ' StoricoChiamate, the result is -328.
                                                                If SIDOrganizzazione = SIDOrganizzazioneChiamata Then
                                                                    '       Controllo del collegamento tra chiamata principale e chiamata dipendente
                                                                    '       ========================================================================
                                                                    SIDOrganizzazioneChiamata = GUID_NULLO
                                                                    ' The link row in StoricoChiamateChiamateDipendenti
                                                                    ' must exist for this exact principal and dependent
                                                                    ' pair, matched on all seven key columns. If it is
                                                                    ' absent, the result is -358.
                                                                    Q = "select SIDOrganizzazione"
                                                                    Q &= " from StoricoChiamateChiamateDipendenti"
                                                                    Q &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    Q &= "   and SIDTipoChiamata = '" & ChiamataPrincipaleSIDTipoChiamata.ToString & "'"
                                                                    Q &= "   and AnnoRiferimento = " & ChiamataPrincipaleAnnoRiferimento.ToString
                                                                    Q &= "   and NumeroChiamata = " & ChiamataPrincipaleNumeroChiamata.ToString
                                                                    Q &= "   and SIDTipoChiamataChiamataDipendente = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                                    Q &= "   and AnnoRiferimentoChiamataDipendente = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                                    Q &= "   and NumeroChiamataChiamataDipendente = " & ChiamataDipendenteNumeroChiamata.ToString

                                                                    sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                                                    sqlCmd.Transaction = sqlTrans
                                                                    StatoSubProc = 8
                                                                    Try
                                                                        sqlReader = sqlCmd.ExecuteReader
                                                                    Catch SqlEx As Exception
                                                                        SwErrore = True
                                                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                                        PipeSQL.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If SwErrore = False Then
                                                                        With sqlReader
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                SIDOrganizzazioneChiamata = .GetGuid(0)
                                                                            End If

                                                                            .Close()
                                                                        End With

                                                                        If SIDOrganizzazione = SIDOrganizzazioneChiamata Then
                                                                            '       Cancellazione del collegamento alla chiamata dipendente
                                                                            '       =======================================================
                                                                            If SwTestata = False Or SwTestata = True And BinaryToString(ByteWorkinfoChiamata) = BinaryToString(ByteWorkinfo) Then
                                                                                ' The link is deleted using the same seven key
                                                                                ' columns checked at stage 8.
                                                                                Q = "delete from StoricoChiamateChiamateDipendenti"
                                                                                Q &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                Q &= "   and SIDTipoChiamata = '" & ChiamataPrincipaleSIDTipoChiamata.ToString & "'"
                                                                                Q &= "   and AnnoRiferimento = " & ChiamataPrincipaleAnnoRiferimento.ToString
                                                                                Q &= "   and NumeroChiamata = " & ChiamataPrincipaleNumeroChiamata.ToString
                                                                                Q &= "   and SIDTipoChiamataChiamataDipendente = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                                                Q &= "   and AnnoRiferimentoChiamataDipendente = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                                                Q &= "   and NumeroChiamataChiamataDipendente = " & ChiamataDipendenteNumeroChiamata.ToString

                                                                                sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                                                                sqlCmd.Transaction = sqlTrans
                                                                                StatoSubProc = 9
                                                                                Try
                                                                                    ' If the delete fails, SwErrore is set and the Else
                                                                                    ' at the end of this block rolls back with -1. The
                                                                                    ' dependency check, the suspension and the worklog
                                                                                    ' are then skipped.
                                                                                    sqlCmd.ExecuteNonQuery()
                                                                                Catch SqlEx As Exception
                                                                                    SwErrore = True
                                                                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                                                    PipeSQL.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If SwErrore = False Then
                                                                                    '   Lettura se esiste una catena di dipendenza da questa chiamata
                                                                                    '   =============================================================
                                                                                    Q = "select dbo.FNIsTicketActivelyDepending(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                                                    Q &= " from StoricoChiamate"
                                                                                    Q &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                    Q &= "   and SIDTipoChiamata = '" & ChiamataDipendenteSIDTipoChiamata.ToString & "'"
                                                                                    Q &= "   and AnnoRiferimento = " & ChiamataDipendenteAnnoRiferimento.ToString
                                                                                    Q &= "   and NumeroChiamata = " & ChiamataDipendenteNumeroChiamata.ToString

                                                                                    sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                                                                    sqlCmd.Transaction = sqlTrans
                                                                                    StatoSubProc = 10
                                                                                    Try
                                                                                        sqlReader = sqlCmd.ExecuteReader
                                                                                    Catch SqlEx As Exception
                                                                                        SwErrore = True
                                                                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                                                        PipeSQL.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If SwErrore = False Then
                                                                                        With sqlReader
                                                                                            If .HasRows Then
                                                                                                .Read()
                                                                                                ' GetBoolean throws on a NULL result, which ends in
                                                                                                ' the outer Catch. If no row comes back, SwOk keeps
                                                                                                ' its initial False and the suspension below still
                                                                                                ' runs.
                                                                                                SwOk = .GetBoolean(0)
                                                                                            End If

                                                                                            .Close()
                                                                                        End With

                                                                                        ' The dependent ticket is suspended only when
                                                                                        ' nothing else still keeps it depending. An
                                                                                        ' exception or a negative @Ritorno marks failure, with
                                                                                        ' @StringaErrore as the message when no exception
                                                                                        ' came.
                                                                                        If SwOk = False Then
                                                                                            ' SPChiamataSospendi runs on the same connection and
                                                                                            ' transaction, so its changes are undone by the
                                                                                            ' rollback if any later step fails.
                                                                                            sqlCmd = New SqlClient.SqlCommand("SPChiamataSospendi", sqlConn)
                                                                                            sqlCmd.CommandType = CommandType.StoredProcedure
                                                                                            sqlCmd.Transaction = sqlTrans

                                                                                            '   Parametri Standard
                                                                                            '   ------------------

                                                                                            ParamRitorno = sqlCmd.Parameters.Add("@Ritorno", SqlDbType.Int)
                                                                                            ' @Ritorno and @StringaErrore are InputOutput, start
                                                                                            ' at 0 and an empty string, and are read back after
                                                                                            ' the call to detect failure.
                                                                                            ParamRitorno.Value = 0
                                                                                            ParamRitorno.Direction = ParameterDirection.InputOutput

                                                                                            ParamStringaErrore = sqlCmd.Parameters.Add("@StringaErrore", SqlDbType.VarChar)
                                                                                            ' Size 2000 caps the length of the error text that
                                                                                            ' can come back from the called procedure.
                                                                                            ParamStringaErrore.Size = 2000
                                                                                            ParamStringaErrore.Direction = ParameterDirection.InputOutput
                                                                                            ParamStringaErrore.Value = ""

                                                                                            ParamSwTestaDirittiEsecuzione = sqlCmd.Parameters.Add("@SwTestaDirittiEsecuzione", SqlDbType.Bit)
                                                                                            '   Parametri in ingresso della Stored Procedure Effettiva
                                                                                            '   ------------------------------------------------------

                                                                                            ParamSwTestaDirittiEsecuzione.Value = False

                                                                                            ParamGenericoV = sqlCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier)
                                                                                            ParamGenericoV.Value = SIDOrganizzazione

                                                                                            ParamGenericoV = sqlCmd.Parameters.Add("@SIDTipoChiamata", SqlDbType.UniqueIdentifier)
                                                                                            ParamGenericoV.Value = ChiamataDipendenteSIDTipoChiamata

                                                                                            ParamGenericoV = sqlCmd.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt)
                                                                                            ParamGenericoV.Value = ChiamataDipendenteAnnoRiferimento

                                                                                            ParamGenericoV = sqlCmd.Parameters.Add("@NumeroChiamata", SqlDbType.Int)
                                                                                            ParamGenericoV.Value = ChiamataDipendenteNumeroChiamata

                                                                                            ParamGenericoV = sqlCmd.Parameters.Add("@SIDSospensione", SqlDbType.UniqueIdentifier)
                                                                                            ' The suspension receives GUID_NULLO as
                                                                                            ' @SIDSospensione, an empty workinfo and SwPublic
                                                                                            ' False. The caller's TestoWorkinfo is not passed
                                                                                            ' here but written to the worklog below.
                                                                                            ParamGenericoV.Value = GUID_NULLO

                                                                                            ParamGenericoV = sqlCmd.Parameters.Add("@TestoWorkinfo", SqlDbType.NVarChar)
                                                                                            ParamGenericoV.Value = ""

                                                                                            ParamGenericoV = sqlCmd.Parameters.Add("@SwPublic", SqlDbType.Bit)
                                                                                            ParamGenericoV.Value = False

                                                                                            '   Esecuzione della Stored Procedure
                                                                                            '   ---------------------------------
                                                                                            StatoSubProc = 11
                                                                                            Try
                                                                                                sqlCmd.ExecuteNonQuery()
                                                                                            Catch SqlEx As Exception
                                                                                                SwErrore = True
                                                                                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                                                                PipeSQL.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            ' AndAlso makes the code read @Ritorno only when
                                                                                            ' ExecuteNonQuery did not throw. Any negative value
                                                                                            ' counts as failure: for example, -5 sets SwErrore,
                                                                                            ' and the final test then rolls back and returns -1.
                                                                                            If SwErrore = False AndAlso CInt(ParamRitorno.Value) < 0 Then
                                                                                                SwErrore = True
                                                                                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & ParamStringaErrore.Value.ToString
                                                                                                PipeSQL.Send(StringaErrore.ToString)
                                                                                            End If
                                                                                        End If

                                                                                        ' The IsNull test must come first, because a null
                                                                                        ' SqlString's ToString is "Null", which would pass
                                                                                        ' the blank check. Text made only of spaces skips
                                                                                        ' both worklog rows. These inserts run even after a
                                                                                        ' failed suspension, but the closing SwErrore test
                                                                                        ' rolls them back.
                                                                                        If TestoWorkinfo.IsNull = False AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                            '   Scrittura del Worklog Associato alla Cancellazione della Chiamata Dipendente
                                                                                            '   ============================================================================
                                                                                            Q = "insert into StoricoChiamateWorkLog"
                                                                                            Q &= " (SIDOrganizzazione,"
                                                                                            Q &= " SIDTipoChiamata,"
                                                                                            Q &= " AnnoRiferimento,"
                                                                                            Q &= " NumeroChiamata,"
                                                                                            Q &= " DataCreazione,"
                                                                                            Q &= " SIDUnico,"
                                                                                            Q &= " TestoWorkInfo,"
                                                                                            Q &= " SwPublic,"
                                                                                            Q &= " SIDOperatoreCreazione)"
                                                                                            Q &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                            Q &= "'" & ChiamataPrincipaleSIDTipoChiamata.ToString & "',"
                                                                                            Q &= ChiamataPrincipaleAnnoRiferimento.ToString & ","
                                                                                            Q &= ChiamataPrincipaleNumeroChiamata.ToString & ","
                                                                                            ' DataOra, taken at the start, gives both rows the
                                                                                            ' same DataCreazione. SIDUnico gets a fresh GUID for
                                                                                            ' each row.
                                                                                            Q &= TimeToSQLString(DataOra) & ","
                                                                                            Q &= "'" & Guid.NewGuid.ToString & "',"
                                                                                            ' The text goes in through the @TestoWorkinfo
                                                                                            ' parameter added below and is not concatenated into
                                                                                            ' the statement.
                                                                                            Q &= "@TestoWorkinfo,"
                                                                                            ' ToSqlByte renders the flag as 1 or 0. A null
                                                                                            ' SwPublic becomes SqlByte.Null, whose text "Null"
                                                                                            ' SQL Server reads as NULL.
                                                                                            Q &= SwPublic.ToSqlByte.ToString & ","
                                                                                            ' The caller's SID bytes, turned into a SQL literal
                                                                                            ' by BinaryToSQLString, fill SIDOperatoreCreazione.
                                                                                            Q &= BinaryToSQLString(ByteWorkinfo) & ")"

                                                                                            sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                                                                            sqlCmd.Transaction = sqlTrans
                                                                                            ' Size -1 maps to nvarchar(max), matching the
                                                                                            ' MaxSize -1 facet on the input, so long texts are
                                                                                            ' not cut.
                                                                                            sqlCmd.Parameters.Add("@TestoWorkinfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
                                                                                            StatoSubProc = 12
                                                                                            Try
                                                                                                sqlCmd.ExecuteNonQuery()
                                                                                            Catch SqlEx As Exception
                                                                                                SwErrore = True
                                                                                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                                                                PipeSQL.Send(StringaErrore.ToString)
                                                                                            End Try

                                                                                            ' The second row is written only if the first insert
                                                                                            ' succeeded.
                                                                                            If SwErrore = False Then
                                                                                                '   Scrittura del Worklog Associato allo sgancio della Chiamata Dipendente
                                                                                                '   ======================================================================
                                                                                                Q = "insert into StoricoChiamateWorkLog"
                                                                                                Q &= " (SIDOrganizzazione,"
                                                                                                Q &= " SIDTipoChiamata,"
                                                                                                Q &= " AnnoRiferimento,"
                                                                                                Q &= " NumeroChiamata,"
                                                                                                Q &= " DataCreazione,"
                                                                                                Q &= " SIDUnico,"
                                                                                                Q &= " TestoWorkInfo,"
                                                                                                Q &= " SwPublic,"
                                                                                                Q &= " SIDOperatoreCreazione)"
                                                                                                Q &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                Q &= "'" & ChiamataDipendenteSIDTipoChiamata.ToString & "',"
                                                                                                Q &= ChiamataDipendenteAnnoRiferimento.ToString & ","
                                                                                                Q &= ChiamataDipendenteNumeroChiamata.ToString & ","
                                                                                                Q &= TimeToSQLString(DataOra) & ","
                                                                                                Q &= "'" & Guid.NewGuid.ToString & "',"
                                                                                                Q &= "@TestoWorkinfo,"
                                                                                                Q &= SwPublic.ToSqlByte.ToString & ","
                                                                                                Q &= BinaryToSQLString(ByteWorkinfo) & ")"

                                                                                                sqlCmd = New SqlClient.SqlCommand(Q, sqlConn)
                                                                                                sqlCmd.Transaction = sqlTrans
                                                                                                ' Each new SqlCommand starts with an empty parameter
                                                                                                ' collection, so @TestoWorkinfo has to be added
                                                                                                ' again.
                                                                                                sqlCmd.Parameters.Add("@TestoWorkinfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
                                                                                                StatoSubProc = 13
                                                                                                Try
                                                                                                    sqlCmd.ExecuteNonQuery()
                                                                                                Catch SqlEx As Exception
                                                                                                    SwErrore = True
                                                                                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & SqlEx.Message
                                                                                                    PipeSQL.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If
                                                                                        End If

                                                                                        ' The commit happens only when the suspension (if it
                                                                                        ' ran) and both worklog inserts (if any) succeeded,
                                                                                        ' and Ritorno 6 reports the removal. With SwOk True
                                                                                        ' and no text, the delete alone is committed.
                                                                                        If SwErrore = False Then
                                                                                            sqlTrans.Commit()
                                                                                            Ritorno = 6
                                                                                        Else
                                                                                            sqlTrans.Rollback()
                                                                                            Ritorno = -1
                                                                                        End If
                                                                                    Else
                                                                                        ' A failure of the dependency query at stage 10
                                                                                        ' undoes the delete.
                                                                                        sqlTrans.Rollback()
                                                                                        Ritorno = -1
                                                                                    End If
                                                                                Else
                                                                                    ' The delete itself failed at stage 9.
                                                                                    sqlTrans.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                sqlTrans.Rollback()
                                                                                Ritorno = -359
                                                                            End If
                                                                        Else
                                                                            sqlTrans.Rollback()
                                                                            Ritorno = -358
                                                                        End If
                                                                    Else
                                                                        ' The link query at stage 8 failed, as opposed to
                                                                        ' returning no row, which gives -358.
                                                                        sqlTrans.Rollback()
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    sqlTrans.Rollback()
                                                                    Ritorno = -328
                                                                End If
                                                            Else
                                                                ' The dependent ticket query at stage 7 failed, as
                                                                ' opposed to returning no row, which gives -328.
                                                                sqlTrans.Rollback()
                                                                Ritorno = -1
                                                            End If
                                                        Else
                                                            sqlTrans.Rollback()
                                                            Ritorno = -326
                                                        End If
                                                    Else
                                                        ' The principal ticket query at stage 6 failed, as
                                                        ' opposed to returning no row, which gives -326.
                                                        sqlTrans.Rollback()
                                                        Ritorno = -1
                                                    End If
                                                Else
                                                    sqlTrans.Rollback()
                                                    Ritorno = -338
                                                End If
                                            Else
                                                sqlTrans.Rollback()
                                                Ritorno = -6
                                            End If
                                        Else
                                            sqlTrans.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        ' The organization query at stage 5 failed, as opposed to
                                        ' returning no row, which gives -5.
                                        sqlTrans.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    sqlTrans.Rollback()
                                    Ritorno = -4
                                End If
                            Else
                                ' The read of Configurazione at stage 4 failed.
                                sqlTrans.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            ' LX001 answered with a value other than the expected one.
                            sqlTrans.Rollback()
                            Ritorno = -3
                        End If
                    Else
                        ' LX001 itself failed to run at stage 3.
                        sqlTrans.Rollback()
                        Ritorno = -1
                    End If
                Else
                    ' Building the LX001 command at stage 2 failed.
                    sqlTrans.Rollback()
                    Ritorno = -1
                End If
            Else
                ' The first query, for the server name and caller SID, failed at stage 1.
                sqlTrans.Rollback()
                Ritorno = -1
            End If

        Catch ex As Exception
            ' The outer message puts "0000 - LP:" before the last stage reached, for example
            ' "[type - 0000 - LP: 0005] - message". This tells unexpected exceptions apart from
            ' the stage messages above.
            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & "0000" & " - LP: " & Right("0000" & StatoSubProc.ToString, 4) & "] - " & ex.Message
            PipeSQL.Send(StringaErrore.ToString)

            ' An open reader is closed first so that the connection is free for the rollback.
            If sqlReader Is Nothing = False AndAlso sqlReader.IsClosed = False Then sqlReader.Close()
            ' sqlTrans is still Nothing when the exception came before BeginTransaction, for
            ' example while opening the connection. In that case there is nothing to roll back.
            If sqlTrans Is Nothing = False Then sqlTrans.Rollback()

            Ritorno = -1
        Finally
            ' Finally disposes the connection on every path, including the rights-test GoTo, the
            ' normal branches and the outer Catch.
            If Not sqlConn Is Nothing Then sqlConn.Dispose()
        End Try

Uscita:
    End Sub


#End Region

End Class

' Attaches a document or link to a ticket from inside SQL Server. A new row is inserted when no
' document on that ticket has the same name, case-insensitively. When the name already belongs to
' the caller's SIDDocumento, that row is overwritten instead. Work runs through a fixed chain of
' checks and writes on one context connection and one transaction: caller identity, the LX001 code
' check, the system configuration, the organization and its home server, the name and size, the
' ticket status and assignee, then the optional work-info log, the document write and the
' file-extension registration. A failure in any step sets SwErrore, which skips every later step;
' a failed business check instead goes straight to a rollback with its own negative Ritorno code.
' Only the full success paths commit: 1 or 20 for a new document, depending on the mail result,
' and 2 for an update.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports System.Text
Imports System.IO

Partial Public Class StoredProcedures
    ''' <summary>
    ''' The out parameters carry the result. Ritorno is the status code and StringaErrore is the
    ''' text of the last step that threw. ImageDocumento and TestoWorkinfo have MaxSize -1, so they
    ''' map to max-length SQL types.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPDocumentoChiamataMiaCreaOModifica(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, <Out()> ByRef StringaErrore As SqlTypes.SqlString, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal SIDDocumento As SqlTypes.SqlGuid, ByVal NomeDocumento As SqlTypes.SqlString, _
        ByVal IsLink As SqlTypes.SqlBoolean, <SqlFacet(MaxSize:=-1)> ByVal ImageDocumento As SqlTypes.SqlBytes, <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean)

        ' DataOdierna is read once and reused by every later step. It feeds the LX001 parameters,
        ' the expected year code, and the creation and modification timestamps, so all of them
        ' refer to the same instant.
        Dim DataOdierna As DateTime

        ' The same query and command variables are reassigned at every step. Each new SqlCommand
        ' must get TRN again, or it would run outside the open transaction.
        Dim QUERY_SELECT As String = ""
        Dim QUERY_INSERT As String
        Dim QUERY_UPDATE As String

        Dim CMD As SqlCommand = Nothing
        Dim CNMS As SqlConnection = Nothing
        Dim TRN As SqlTransaction = Nothing

        ' READER is shared by all SELECT steps. Each step closes it before the next command runs
        ' on the same connection, and the outer Catch closes it if it is still open.
        Dim READER As SqlDataReader = Nothing

        ' N_PARAMETRO holds the name of the parameter currently being added to CMD.
        Dim N_PARAMETRO As String = ""

        ' TIPO_PROCEDURA is used twice: as the prefix of every error message and as the @I_P03
        ' value sent to LX001.
        Dim TIPO_PROCEDURA As TipoProcedura = TipoProcedura.SPDocumentoChiamataMiaCreaOModifica

        Dim SQLServerPipe As SqlPipe
        SQLServerPipe = SqlContext.Pipe

        ' SwErrore starts False. Once any step's Try fails it stays True, every following block is
        ' skipped, and the matching Else rolls back with Ritorno -1.
        Dim SwErrore As Boolean

        '--------------------------------------------------------------------------
        ' lettura della configurazione generale del sistema
        '--------------------------------------------------------------------------

        Dim SwInAggiornamento As Boolean = True
        ' DimensioneMassimaAllegato is in megabytes, and 0 means no size limit is applied.
        Dim DimensioneMassimaAllegato As Short = 0

        '--------------------------------------------------------------------------

        Dim NumeroStep As Short = 0

        '--------------------------------------------------------------------------

        Dim CurrentSystemUser As String = ""

        ' The 86-byte arrays are only initial values. Both variables are later replaced by
        ' whatever byte array the reader returns, or by the fallback value.
        Dim CurSIDWindows(85) As Byte
        Dim EffSIDWindows(85) As Byte
        ' EffNomeContatto is the login name of the caller. It is passed to the mail step as the
        ' author of the insertion.
        Dim EffNomeContatto As String

        ' CMG stays INDEFINITO if the ticket row is not found. The organization check then fails
        ' first, with -10.
        Dim CMG As StatusChiamata = StatusChiamata.INDEFINITO

        Dim Parametro_1 As Integer
        Dim Parametro_2 As Integer

        ' SwDocumento_isLink is never reassigned in this method. The operator test before the
        ' document lookup therefore always requires the assignee SID to equal the caller's SID.
        Dim SwDocumento_isLink As Boolean = True

        Dim Codice As Integer
        Dim Indice As Integer

        ' EffSIDDocumento receives the document already stored under the requested name.
        ' GUID_NULLO means no document has that name.
        Dim EffSIDDocumento As Guid

        ' EffSIDOrganizzazione is reused twice as a found-or-not sentinel: first for the
        ' organization lookup, then for the ticket lookup. It is reset to GUID_NULLO before each.
        Dim EffSIDOrganizzazione As Guid
        Dim EffHomeServer As String = ""

        Try

            ' When only execution rights are being tested, the procedure returns 23 at once. No
            ' connection is opened and no data is touched.
            If SwTestaDirittiEsecuzione Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            DataOdierna = DateTime.Now

            ' Parametro_1 and Parametro_2 are derived from today's day and month through the
            ' MOLTIPLICATORE and DIVISORE constants. They are sent to LX001 as @I_P01 and @I_P02.
            Parametro_1 = ((DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE1)
            Parametro_2 = ((DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE2)

            ' NomeDocumento is cut to its first 255 characters before it is used anywhere. A
            ' longer name is therefore matched and stored in truncated form.
            NomeDocumento = Left(NomeDocumento.ToString, 255)

            ' The context connection runs on the calling session inside SQL Server, so no separate
            ' login or connection string is involved.
            CNMS = New SqlConnection("context connection=true")

            CNMS.Open()
            ' Every command below is enlisted in this single transaction. Each exit path either
            ' commits it or rolls it back, so the work-info log, the document row and the
            ' extension registration persist together or not at all.
            TRN = CNMS.BeginTransaction()

            '
            ' controllo piattaforma operativa
            '
            QUERY_SELECT = "select @@servername, suser_sid(original_login()), original_login()"
            ' The first query returns, in order, the server name, the binary SID of the original
            ' login and that login's name. Columns 0, 1 and 2 below are read in that order.
            CMD = New SqlCommand(QUERY_SELECT, CNMS)
            CMD.Transaction = TRN

            '-------------------------------------------------------------------------------------------------------------------------
            ' leggo l'utente che sta eseguendo la stored procedure
            '-------------------------------------------------------------------------------------------------------------------------

            NumeroStep = 1

            ' Each guarded step follows the same pattern. An exception sets SwErrore, builds
            ' "[procedure - step] - message" and sends it to the client through the pipe. For
            ' example, a failure at NumeroStep 1 gives Right("00001", 4) = "0001".
            Try
                READER = CMD.ExecuteReader()
            Catch ex As Exception
                SwErrore = True

                StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                SQLServerPipe.Send(StringaErrore.ToString)
            End Try

            If SwErrore = False Then
                With READER
                    ' If the query returned no row, CurrentSystemUser stays empty and both SIDs
                    ' keep their initial values. Only the organization's HomeServer check can then
                    ' decide what happens.
                    If .HasRows Then
                        .Read()
                        '
                        ' nome della macchina su cui sta girando il DB
                        '
                        CurrentSystemUser = .GetString(0).Trim.ToUpper

                        Try
                            ' If the SID cannot be read as a byte array, the fixed literal below
                            ' is used as the caller's SID. That literal is then what gets stored
                            ' as the creating or modifying operator.
                            CurSIDWindows = .GetValue(1)
                        Catch ex As Exception
                            CurSIDWindows = StringToBinary("0x010100000000000512000000")
                        End Try
                        '
                        ' utente che sta eseguendo la modifica ai dati
                        '
                        Try
                            ' If the login name cannot be read, the placeholder "---\---" is
                            ' passed to the mail step instead.
                            EffNomeContatto = .GetString(2).Trim
                        Catch ex As Exception
                            EffNomeContatto = "---\---"
                        End Try

                    End If

                    ' The reader must be closed before the next command, because the context
                    ' connection allows only one open reader.
                    .Close()
                End With

                NumeroStep = 2

                Try
                    ' LX001 is called as a stored procedure with the two date-derived values and
                    ' the procedure type. Its integer output @O_P04 is compared below with a value
                    ' computed locally.
                    CMD = New SqlCommand("LX001", CNMS)
                    CMD.CommandType = CommandType.StoredProcedure
                    CMD.Transaction = TRN
                Catch ex As Exception
                    SwErrore = True

                    StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                    SQLServerPipe.Send(StringaErrore.ToString)
                End Try

                If SwErrore = False Then
                    '
                    ' parametri di input
                    '
                    N_PARAMETRO = "@I_P01"
                    ' The three inputs and the one output are declared as SqlDbType.Int. Their
                    ' names must match LX001's parameter names exactly.
                    Dim parI_Parametro_1 As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.Int)
                    parI_Parametro_1.Value = Parametro_1
                    parI_Parametro_1.Direction = ParameterDirection.Input

                    N_PARAMETRO = "@I_P02"
                    Dim parI_Parametro_2 As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.Int)
                    parI_Parametro_2.Value = Parametro_2
                    parI_Parametro_2.Direction = ParameterDirection.Input

                    N_PARAMETRO = "@I_P03"
                    Dim parI_TO As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.Int)
                    ' The enum value is sent as its underlying integer.
                    parI_TO.Value = TIPO_PROCEDURA
                    parI_TO.Direction = ParameterDirection.Input
                    '
                    ' parametri di output
                    '
                    N_PARAMETRO = "@O_P04"
                    Dim parO_PO As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.Int)
                    parO_PO.Direction = ParameterDirection.Output

                    NumeroStep = 3

                    Try
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        SwErrore = True

                        StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                        SQLServerPipe.Send(StringaErrore.ToString)
                    End Try

                    If SwErrore = False Then

                        ' Codice is the value LX001 returned in @O_P04.
                        Codice = parO_PO.Value

                        ' The procedure continues only if Codice equals the current year times
                        ' MOLTIPLICATORE, modulo DIVISORECORRETTO. Both sides use the same
                        ' DataOdierna. Any other value rolls back with Ritorno -3.
                        If (Codice = (DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                            '
                            ' lettura della configurazione generale del sistema
                            '
                            QUERY_SELECT = "select InAggiornamento, DimensioneMassimaAllegato from Configurazione"
                            CMD = New SqlCommand(QUERY_SELECT, CNMS)
                            CMD.Transaction = TRN

                            NumeroStep = 4

                            Try
                                READER = CMD.ExecuteReader()
                            Catch ex As Exception
                                SwErrore = True

                                StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                SQLServerPipe.Send(StringaErrore.ToString)
                            End Try

                            If SwErrore = False Then

                                With READER

                                    If .HasRows Then
                                        .Read()

                                        ' GetBoolean and GetInt16 require non-null bit and
                                        ' smallint columns. A null or differently typed column
                                        ' throws, which reaches the outer Catch and returns -1.
                                        SwInAggiornamento = .GetBoolean(0)    ' area di aggiornamento
                                        DimensioneMassimaAllegato = .GetInt16(1)    ' dimensione massima dei file immagini che possono essere memorizzate

                                    Else
                                        SwInAggiornamento = True
                                    End If

                                    .Close()

                                End With

                                ' Changes are accepted only when the system is not flagged as
                                ' updating. Otherwise, including when the configuration row is
                                ' missing, Ritorno is -4.
                                If SwInAggiornamento = False Then

                                    '
                                    ' organizzazione
                                    '
                                    EffSIDOrganizzazione = GUID_NULLO

                                    QUERY_SELECT = "select SIDOrganizzazione, HomeServer"
                                    QUERY_SELECT &= " from Organizzazioni"
                                    ' The organization GUID is placed in the SQL text in its
                                    ' string form, between quotes.
                                    QUERY_SELECT &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                    CMD = New SqlCommand(QUERY_SELECT, CNMS)
                                    CMD.Transaction = TRN

                                    NumeroStep = 5

                                    Try
                                        READER = CMD.ExecuteReader()
                                    Catch ex As Exception
                                        SwErrore = True

                                        StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                        SQLServerPipe.Send(StringaErrore.ToString)
                                    End Try

                                    If SwErrore = False Then
                                        With READER

                                            If .HasRows Then
                                                .Read()

                                                EffSIDOrganizzazione = .GetGuid(0)
                                                ' HomeServer is trimmed and uppercased so that it
                                                ' compares with CurrentSystemUser, which was
                                                ' normalized the same way.
                                                EffHomeServer = .GetString(1).Trim.ToUpper
                                            End If

                                            .Close()

                                        End With

                                        ' The organization must exist and must not be GUID_NULLO
                                        ' itself. Otherwise a null key passed by the caller would
                                        ' match the reset sentinel.
                                        If EffSIDOrganizzazione = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then

                                            ' The organization is accepted when its home server is
                                            ' this server, or when no home server is set. A
                                            ' mismatch gives -6.
                                            If EffHomeServer = CurrentSystemUser Or EffHomeServer.Trim = "" Then

                                                ' A name that is blank after trimming is rejected
                                                ' with -76.
                                                If NomeDocumento.ToString.Trim <> "" Then

                                                    ' Size check example: with a limit of 5, the largest
                                                    ' accepted ImageDocumento is 5 * 1024 * 1024 =
                                                    ' 5,242,880 bytes. Anything larger gives -305. A
                                                    ' limit of 0 skips the check.
                                                    If DimensioneMassimaAllegato = 0 Or ImageDocumento.Length <= DimensioneMassimaAllegato * 1024 * 1024 Then
                                                        '
                                                        ' chiedo dati caller
                                                        '
                                                        EffSIDOrganizzazione = GUID_NULLO

                                                        QUERY_SELECT = "select SIDOrganizzazione, SIDOperatoreAssegnato,"
                                                        ' The select returns the ticket's organization, its
                                                        ' assigned operator SID and the status from
                                                        ' FNTicketStatus, in that column order. Indice walks
                                                        ' through them.
                                                        QUERY_SELECT &= "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                        QUERY_SELECT &= " from StoricoChiamate"
                                                        QUERY_SELECT &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                        QUERY_SELECT &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                        QUERY_SELECT &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                        QUERY_SELECT &= "   and NumeroChiamata = " & NumeroChiamata.ToString

                                                        CMD = New SqlCommand(QUERY_SELECT, CNMS)
                                                        CMD.Transaction = TRN

                                                        NumeroStep = 6

                                                        Try
                                                            READER = CMD.ExecuteReader()
                                                        Catch ex As Exception
                                                            SwErrore = True

                                                            StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                                            SQLServerPipe.Send(StringaErrore.ToString)
                                                        End Try

                                                        If SwErrore = False Then
                                                            With READER
                                                                If .HasRows Then
                                                                    .Read()

                                                                    Indice = 0

                                                                    '
                                                                    ' dati caller
                                                                    '
                                                                    EffSIDOrganizzazione = .GetGuid(Indice)

                                                                    Indice += 1
                                                                    Try
                                                                        ' A null or non-binary SIDOperatoreAssegnato cannot
                                                                        ' be assigned to a byte array. The assignee then
                                                                        ' becomes Nothing, and the SID comparison below
                                                                        ' decides the outcome.
                                                                        EffSIDWindows = .GetValue(Indice)
                                                                    Catch ex As Exception
                                                                        EffSIDWindows = Nothing
                                                                    End Try

                                                                    Indice += 1
                                                                    ' FNTicketStatus must return a tinyint, since
                                                                    ' GetByte is used. The byte is cast straight to
                                                                    ' StatusChiamata, so its values must match the enum.
                                                                    CMG = CType(.GetByte(Indice), StatusChiamata)

                                                                End If

                                                                ' After the reader closes, EffSIDOrganizzazione
                                                                ' equals the requested organization only if the
                                                                ' ticket row was found. Otherwise Ritorno is -10.
                                                                .Close()

                                                            End With
                                                            '
                                                            ' controllo dati del record
                                                            '
                                                            If EffSIDOrganizzazione = SIDOrganizzazione Then

                                                                ' Documents may be attached only while the ticket is
                                                                ' in none of the six terminal states. The five
                                                                ' closed states give -87 and the cancelled state
                                                                ' gives -362.
                                                                If CMG <> StatusChiamata.CHIUSA And CMG <> StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE And CMG <> StatusChiamata.CHIUSA_APPROVATA And CMG <> StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE And CMG <> StatusChiamata.CHIUSA_NON_APPROVATA And CMG <> StatusChiamata.ANNULLATA Then
                                                                    '
                                                                    ' controllo i dati dell'operatore editante
                                                                    '
                                                                    If SwDocumento_isLink = False Or (SwDocumento_isLink And BinaryToString(EffSIDWindows) = BinaryToString(CurSIDWindows)) Then
                                                                        '
                                                                        ' controllo la chiave del documento
                                                                        '
                                                                        EffSIDDocumento = GUID_NULLO

                                                                        QUERY_SELECT = "select SIDDocumento"
                                                                        QUERY_SELECT &= " from StoricoChiamateDocumenti"
                                                                        QUERY_SELECT &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        QUERY_SELECT &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                        QUERY_SELECT &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                        QUERY_SELECT &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                        ' The name is matched case-insensitively by
                                                                        ' uppercasing both sides. "Report.PDF" therefore
                                                                        ' finds a stored "report.pdf".
                                                                        QUERY_SELECT &= "   and upper(NomeDocumento) = '" & UCase(FormattaStringaPerQuerySQL(NomeDocumento.ToString)) & "'"

                                                                        CMD = New SqlCommand(QUERY_SELECT, CNMS)
                                                                        CMD.Transaction = TRN

                                                                        NumeroStep = 7

                                                                        Try
                                                                            READER = CMD.ExecuteReader()
                                                                        Catch ex As Exception
                                                                            SwErrore = True

                                                                            StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                                                            SQLServerPipe.Send(StringaErrore.ToString)
                                                                        End Try

                                                                        If SwErrore = False Then
                                                                            With READER

                                                                                ' Only the first matching row is read. At most one
                                                                                ' document per ticket is expected under a given
                                                                                ' name.
                                                                                If .HasRows Then

                                                                                    .Read()

                                                                                    EffSIDDocumento = .GetGuid(0)

                                                                                End If

                                                                                .Close()

                                                                            End With

                                                                            ' There are three outcomes. If no document has this
                                                                            ' name, a new one is created. If the name belongs to
                                                                            ' the caller's SIDDocumento, that document is
                                                                            ' overwritten. If it belongs to another document,
                                                                            ' the call is rejected. A request that passes an
                                                                            ' existing SIDDocumento with a new name finds no
                                                                            ' match, so it creates a new document.
                                                                            If EffSIDDocumento = GUID_NULLO Or EffSIDDocumento = SIDDocumento Then

                                                                                ' The work-info entry is written only when text is
                                                                                ' supplied and not blank. It runs before the
                                                                                ' document write and in the same transaction, so a
                                                                                ' later failure undoes it too.
                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then

                                                                                    QUERY_INSERT = "insert into StoricoChiamateWorkLog"
                                                                                    QUERY_INSERT &= " (SIDOrganizzazione,"
                                                                                    QUERY_INSERT &= " SIDTipoChiamata,"
                                                                                    QUERY_INSERT &= " AnnoRiferimento,"
                                                                                    QUERY_INSERT &= " NumeroChiamata,"
                                                                                    QUERY_INSERT &= " DataCreazione,"
                                                                                    QUERY_INSERT &= " SIDUnico,"
                                                                                    QUERY_INSERT &= " TestoWorkInfo,"
                                                                                    QUERY_INSERT &= " SwPublic,"
                                                                                    QUERY_INSERT &= " SIDOperatoreCreazione)"
                                                                                    QUERY_INSERT &= " values('" & SIDOrganizzazione.ToString & "',"
                                                                                    QUERY_INSERT &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                    QUERY_INSERT &= "" & AnnoRiferimento.ToString & ","
                                                                                    QUERY_INSERT &= "" & NumeroChiamata.ToString & ","
                                                                                    ' The same DataOdierna is used as the creation time
                                                                                    ' of the log entry. The entry gets its own new GUID
                                                                                    ' as SIDUnico.
                                                                                    QUERY_INSERT &= "" & TimeToSQLString(DataOdierna) & ","
                                                                                    QUERY_INSERT &= "'" & System.Guid.NewGuid.ToString & "',"
                                                                                    QUERY_INSERT &= "'" & FormattaStringaPerQuerySQL(TestoWorkinfo.ToString) & "',"
                                                                                    ' ToSqlByte turns the SqlBoolean into the literal 1
                                                                                    ' or 0 for the bit column.
                                                                                    QUERY_INSERT &= "" & SwPublic.ToSqlByte.ToString & ","
                                                                                    ' The creating operator is the caller's SID from the
                                                                                    ' first query, or the fallback literal, written as a
                                                                                    ' binary SQL literal.
                                                                                    QUERY_INSERT &= "" & BinaryToSQLString(CurSIDWindows) & ")"

                                                                                    CMD = New SqlCommand(QUERY_INSERT, CNMS)
                                                                                    CMD.Transaction = TRN

                                                                                    NumeroStep = 8

                                                                                    Try
                                                                                        CMD.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        SwErrore = True

                                                                                        StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                                                                        SQLServerPipe.Send(StringaErrore.ToString)
                                                                                    End Try

                                                                                End If

                                                                                ' The document write is attempted only if the
                                                                                ' optional log insert did not fail. A failure there
                                                                                ' goes to the rollback with -1 further down.
                                                                                If SwErrore = False Then
                                                                                    ' EffSIDDocumento is GUID_NULLO here only when no
                                                                                    ' document with this name exists, so this branch
                                                                                    ' always creates a new row.
                                                                                    If EffSIDDocumento = GUID_NULLO Then
                                                                                        '
                                                                                        ' creazione dell'allegato del ticket
                                                                                        '
                                                                                        SIDDocumento = Guid.NewGuid

                                                                                        QUERY_INSERT = "insert into StoricoChiamateDocumenti"
                                                                                        QUERY_INSERT &= " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                                                                        QUERY_INSERT &= "   SIDDocumento, NomeDocumento, IsLink,"
                                                                                        QUERY_INSERT &= "   ImageDocumento, SIDOperatoreModifica, DataModifica)"
                                                                                        QUERY_INSERT &= " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                        QUERY_INSERT &= "'" & SIDTipoChiamata.ToString & "',"
                                                                                        QUERY_INSERT &= "" & AnnoRiferimento.ToString & ","
                                                                                        QUERY_INSERT &= "" & NumeroChiamata.ToString & ","
                                                                                        QUERY_INSERT &= " '" & SIDDocumento.ToString & "',"
                                                                                        QUERY_INSERT &= " '" & FormattaStringaPerQuerySQL(NomeDocumento.ToString) & "',"
                                                                                        QUERY_INSERT &= "" & IsLink.ToSqlByte.ToString & ","
                                                                                        ' The file content is passed as the @ImageDocumento
                                                                                        ' parameter rather than written into the SQL text,
                                                                                        ' so binary data of any size goes through unchanged.
                                                                                        QUERY_INSERT &= " @ImageDocumento,"
                                                                                        QUERY_INSERT &= "" & BinaryToSQLString(CurSIDWindows) & ","
                                                                                        QUERY_INSERT &= "" & TimeToSQLString(DataOdierna) & ")"

                                                                                        CMD = New SqlCommand(QUERY_INSERT, CNMS)
                                                                                        CMD.Transaction = TRN

                                                                                        '
                                                                                        ' parametri di input
                                                                                        '

                                                                                        N_PARAMETRO = "@ImageDocumento"
                                                                                        ' The Image type matches the max-size binary input.
                                                                                        ' ImageDocumento.Value is the whole byte array read
                                                                                        ' from the SqlBytes.
                                                                                        Dim parI_ImageDocumento As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.Image)
                                                                                        parI_ImageDocumento.Value = ImageDocumento.Value

                                                                                        NumeroStep = 9
                                                                                        Try
                                                                                            CMD.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            SwErrore = True

                                                                                            StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                                                                            SQLServerPipe.Send(StringaErrore.ToString)
                                                                                        End Try

                                                                                        If SwErrore = False Then
                                                                                            '
                                                                                            ' aggiornamento della tabella delle estensioni dei file
                                                                                            '
                                                                                            If IsLink = False Then

                                                                                                ' The batch calls SPEstensioneFileCreaOModifica only
                                                                                                ' when FNExtensionExists reports 0 for the
                                                                                                ' extension. It passes the built-in binary literal
                                                                                                ' as the data for the new extension, and an already
                                                                                                ' known extension is left untouched.
                                                                                                QUERY_INSERT = "if dbo.FNExtensionExists(@Estensione) = 0"
                                                                                                QUERY_INSERT &= " begin"
                                                                                                QUERY_INSERT &= "   exec SPEstensioneFileCreaOModifica 0, '', 0, @Estensione,"
                                                                                                QUERY_INSERT &= "                                      0x424D360300000000000036000000280000001000000010000000010018000000000000000000C30E0000C30E00000000000000000000FCFCFCFCFCFC7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7AFCFCFCFCFCFCFCFCFC868686F0F0F2F1F1F3F1F2F3F2F2F4F3F3F4F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9868686FCFCFCFCFCFCFCFCFC909090F1F1F3F1F2F3F2F2F4F3F3F5F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9F8F9FA909090FCFCFCFCFCFCFCFCFC9D9D9DF2F2F3F2F2F4F3F3F5F4F4F5F4F5F6F5F5F7F6F6F7F7F7F8F8F8F9F8F9FAF9FAFA9D9D9DFCFCFCFCFCFCFCFCFCACACACF2F2F4F3F3F5F4F4F5F4F5F6F5F6F7F6F6F8F7F7F8F8F8F9F8F9FAF9FAFAFAFBFBACACACFCFCFCFCFCFCFCFCFCADADADF3F3F5F4F4F5F4F5F6F5F6F7F6F7F8F7F7F8F8F8F9F9F9FAF9FAFBFAFBFBFBFBFCADADADFCFCFCFCFCFCFCFCFCB1B1B1F4F4F6F5F5F6F5F6F7F6F7F8F7F8F8F8F8F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFCB1B1B1FCFCFCFCFCFCFCFCFCB3B3B3F5F5F6F5F6F7F6F7F8F7F8F9F8F9F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFDFCFDFDB3B3B3FCFCFCFCFCFCFCFCFCB5B5B5F6F6F7F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFBFBFCFCFCFCFDFCFDFDFDFEFEB5B5B5FCFCFCFCFCFCFCFCFCB8B8B8F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFCFBFCFCFCFCFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBABABAF7F8F9F8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBCBCBCF8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEE5E5E6DFDFE0BABABAFCFCFCFCFCFCFCFCFCBDBDBDF9FAFAFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEBABABAB8B8B8B8B8B8BABABAFCFCFCFCFCFCFCFCFCBFBFBFFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFDFEFEC5C5C5F6F6F6BCBCBCF0F0F0FCFCFCFCFCFCFCFCFCC0C0C0FBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFBFCFCFDFEFECACACABBBBBBF1F2F1FCFCFCFCFCFCFCFCFCFCFCFCC0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0F8F8F8FCFCFCFCFCFCFCFCFC,"
                                                                                                QUERY_INSERT &= "                                      ''"
                                                                                                QUERY_INSERT &= " end"

                                                                                                CMD = New SqlCommand(QUERY_INSERT, CNMS)
                                                                                                CMD.Transaction = TRN

                                                                                                N_PARAMETRO = "@Estensione"
                                                                                                Dim parI_Estensione As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.NVarChar)
                                                                                                ' If EstensioneFile returns Nothing, the If operator
                                                                                                ' substitutes an empty string, so @Estensione is
                                                                                                ' never null.
                                                                                                parI_Estensione.Value = If(EstensioneFile(NomeDocumento.ToString), "")

                                                                                                NumeroStep = 10
                                                                                                Try
                                                                                                    CMD.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    SwErrore = True

                                                                                                    StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                                                                                    SQLServerPipe.Send(StringaErrore.ToString)
                                                                                                End Try

                                                                                            End If

                                                                                            If SwErrore = False Then
                                                                                                '
                                                                                                ' invio la posta agli operatori
                                                                                                '
                                                                                                Dim OGGETTO_MAIL As New OggettoMail(CNMS, TRN, SIDOrganizzazione)

                                                                                                ' The new document's key, name, author, work-info
                                                                                                ' text and public flag are passed for the
                                                                                                ' notification. A True result gives Ritorno 1 and
                                                                                                ' False gives 20.
                                                                                                If OGGETTO_MAIL.InviaMessaggi_TicketInserimentoDocumento(SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, EffNomeContatto, TestoWorkinfo, SwPublic) Then
                                                                                                    Ritorno = 1
                                                                                                Else
                                                                                                    Ritorno = 20
                                                                                                End If

                                                                                                ' The commit happens whether or not the mail step
                                                                                                ' succeeded. Ritorno 20 still means the document was
                                                                                                ' stored.
                                                                                                TRN.Commit()

                                                                                            Else
                                                                                                ' The extension registration failed, so the inserted
                                                                                                ' document and any work-info entry are undone.
                                                                                                TRN.Rollback()

                                                                                                Ritorno = -1

                                                                                            End If

                                                                                        Else
                                                                                            ' The document insert itself failed. Its error text
                                                                                            ' was already sent through the pipe.
                                                                                            TRN.Rollback()

                                                                                            Ritorno = -1

                                                                                        End If

                                                                                    Else
                                                                                        ' Update path. The row is found by the caller's
                                                                                        ' SIDDocumento, which here equals the document
                                                                                        ' already stored under this name. Name, link flag,
                                                                                        ' content, modifying operator and modification date
                                                                                        ' are all overwritten. No mail is sent on this path.
                                                                                        QUERY_UPDATE = "update StoricoChiamateDocumenti"
                                                                                        QUERY_UPDATE &= " set NomeDocumento = '" & FormattaStringaPerQuerySQL(NomeDocumento.ToString) & "',"
                                                                                        QUERY_UPDATE &= " IsLink = " & IsLink.ToSqlByte.ToString & ","
                                                                                        QUERY_UPDATE &= " ImageDocumento = @ImageDocumento,"
                                                                                        QUERY_UPDATE &= " SIDOperatoreModifica = " & BinaryToSQLString(CurSIDWindows) & ","
                                                                                        QUERY_UPDATE &= " DataModifica = " & TimeToSQLString(DataOdierna)
                                                                                        QUERY_UPDATE &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        QUERY_UPDATE &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                        QUERY_UPDATE &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                        QUERY_UPDATE &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                        QUERY_UPDATE &= "   and SIDDocumento = '" & SIDDocumento.ToString & "'"

                                                                                        CMD = New SqlCommand(QUERY_UPDATE, CNMS)
                                                                                        CMD.Transaction = TRN

                                                                                        '
                                                                                        ' parametri di input
                                                                                        '

                                                                                        N_PARAMETRO = "@ImageDocumento"
                                                                                        Dim parI_ImageDocumento As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.Image)
                                                                                        ' As in the insert, the content travels as an Image
                                                                                        ' parameter and is not part of the SQL text.
                                                                                        parI_ImageDocumento.Value = ImageDocumento.Value

                                                                                        NumeroStep = 11
                                                                                        Try
                                                                                            CMD.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            SwErrore = True

                                                                                            StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                                                                            SQLServerPipe.Send(StringaErrore.ToString)
                                                                                        End Try

                                                                                        If SwErrore = False Then
                                                                                            '
                                                                                            ' aggiornamento della tabella delle estensioni dei file
                                                                                            '
                                                                                            If IsLink = False Then

                                                                                                ' This is the same conditional extension
                                                                                                ' registration as on the insert path. It is recorded
                                                                                                ' under NumeroStep 12 so the two paths can be told
                                                                                                ' apart in error messages.
                                                                                                QUERY_UPDATE = "if dbo.FNExtensionExists(@Estensione) = 0"
                                                                                                QUERY_UPDATE &= " begin"
                                                                                                QUERY_UPDATE &= "   exec SPEstensioneFileCreaOModifica 0, '', 0, @Estensione,"
                                                                                                QUERY_UPDATE &= "                                      0x424D360300000000000036000000280000001000000010000000010018000000000000000000C30E0000C30E00000000000000000000FCFCFCFCFCFC7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7A7AFCFCFCFCFCFCFCFCFC868686F0F0F2F1F1F3F1F2F3F2F2F4F3F3F4F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9868686FCFCFCFCFCFCFCFCFC909090F1F1F3F1F2F3F2F2F4F3F3F5F3F4F5F4F5F6F5F5F7F6F6F7F7F7F8F7F8F9F8F9FA909090FCFCFCFCFCFCFCFCFC9D9D9DF2F2F3F2F2F4F3F3F5F4F4F5F4F5F6F5F5F7F6F6F7F7F7F8F8F8F9F8F9FAF9FAFA9D9D9DFCFCFCFCFCFCFCFCFCACACACF2F2F4F3F3F5F4F4F5F4F5F6F5F6F7F6F6F8F7F7F8F8F8F9F8F9FAF9FAFAFAFBFBACACACFCFCFCFCFCFCFCFCFCADADADF3F3F5F4F4F5F4F5F6F5F6F7F6F7F8F7F7F8F8F8F9F9F9FAF9FAFBFAFBFBFBFBFCADADADFCFCFCFCFCFCFCFCFCB1B1B1F4F4F6F5F5F6F5F6F7F6F7F8F7F8F8F8F8F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFCB1B1B1FCFCFCFCFCFCFCFCFCB3B3B3F5F5F6F5F6F7F6F7F8F7F8F9F8F9F9F9F9FAF9FAFBFAFBFBFBFCFCFBFCFDFCFDFDB3B3B3FCFCFCFCFCFCFCFCFCB5B5B5F6F6F7F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFBFBFCFCFCFCFDFCFDFDFDFEFEB5B5B5FCFCFCFCFCFCFCFCFCB8B8B8F6F7F8F7F8F9F8F9F9F9F9FAFAFAFBFAFBFCFBFCFCFCFCFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBABABAF7F8F9F8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFCFDFDFDFEFEFDFEFEB8B8B8FCFCFCFCFCFCFCFCFCBCBCBCF8F9FAF9FAFAFAFAFBFAFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEE5E5E6DFDFE0BABABAFCFCFCFCFCFCFCFCFCBDBDBDF9FAFAFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEBABABAB8B8B8B8B8B8BABABAFCFCFCFCFCFCFCFCFCBFBFBFFAFBFBFBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFDFEFEC5C5C5F6F6F6BCBCBCF0F0F0FCFCFCFCFCFCFCFCFCC0C0C0FBFBFCFBFCFCFCFDFDFCFDFDFDFEFEFDFEFEFBFCFCFDFEFECACACABBBBBBF1F2F1FCFCFCFCFCFCFCFCFCFCFCFCC0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0C0F8F8F8FCFCFCFCFCFCFCFCFC,"
                                                                                                QUERY_UPDATE &= "                                      ''"
                                                                                                QUERY_UPDATE &= " end"

                                                                                                CMD = New SqlCommand(QUERY_UPDATE, CNMS)
                                                                                                CMD.Transaction = TRN

                                                                                                N_PARAMETRO = "@Estensione"
                                                                                                Dim parI_Estensione As SqlParameter = CMD.Parameters.Add(N_PARAMETRO, SqlDbType.NVarChar)
                                                                                                ' A missing extension is again sent as an empty
                                                                                                ' string.
                                                                                                parI_Estensione.Value = If(EstensioneFile(NomeDocumento.ToString), "")

                                                                                                NumeroStep = 12
                                                                                                Try
                                                                                                    CMD.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    SwErrore = True

                                                                                                    StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
                                                                                                    SQLServerPipe.Send(StringaErrore.ToString)
                                                                                                End Try

                                                                                            End If

                                                                                            If SwErrore = False Then

                                                                                                TRN.Commit()

                                                                                                ' A committed update returns 2. The insert path
                                                                                                ' returns 1 or 20, so callers can tell an overwrite
                                                                                                ' from a creation.
                                                                                                Ritorno = 2

                                                                                            Else
                                                                                                TRN.Rollback()

                                                                                                Ritorno = -1

                                                                                            End If

                                                                                        Else
                                                                                            TRN.Rollback()

                                                                                            Ritorno = -1

                                                                                        End If

                                                                                    End If

                                                                                Else
                                                                                    ' Reached when the work-info insert failed. The
                                                                                    ' document step was skipped.
                                                                                    TRN.Rollback()

                                                                                    Ritorno = -1

                                                                                End If

                                                                            ElseIf SIDDocumento = GUID_NULLO Then
                                                                                ' The name is already used by another document and
                                                                                ' the caller passed no SIDDocumento, meaning it
                                                                                ' asked for a creation. Ritorno is -78.
                                                                                TRN.Rollback()

                                                                                Ritorno = -78

                                                                            Else
                                                                                TRN.Rollback()

                                                                                ' The name is already used by a document other than
                                                                                ' the caller's SIDDocumento. Ritorno is -77.
                                                                                Ritorno = -77

                                                                            End If

                                                                        Else
                                                                            ' The document-name lookup itself threw.
                                                                            TRN.Rollback()

                                                                            Ritorno = -1

                                                                        End If

                                                                    Else
                                                                        ' The ticket is assigned to someone other than the
                                                                        ' calling login.
                                                                        TRN.Rollback()

                                                                        Ritorno = -88

                                                                    End If

                                                                Else
                                                                    TRN.Rollback()

                                                                    ' This branch is reached only for one of the six
                                                                    ' terminal statuses, so one of the two cases always
                                                                    ' sets Ritorno.
                                                                    Select Case CMG
                                                                        Case StatusChiamata.CHIUSA, StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE, StatusChiamata.CHIUSA_APPROVATA, StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE, StatusChiamata.CHIUSA_NON_APPROVATA
                                                                            Ritorno = -87
                                                                        Case StatusChiamata.ANNULLATA
                                                                            Ritorno = -362
                                                                    End Select

                                                                End If

                                                            Else
                                                                ' No ticket was found with this organization, type,
                                                                ' year and number.
                                                                TRN.Rollback()

                                                                Ritorno = -10

                                                            End If

                                                        Else
                                                            ' The ticket lookup threw.
                                                            TRN.Rollback()

                                                            Ritorno = -1

                                                        End If

                                                    Else
                                                        ' The content exceeds DimensioneMassimaAllegato
                                                        ' megabytes.
                                                        TRN.Rollback()

                                                        Ritorno = -305

                                                    End If

                                                Else
                                                    ' The document name was blank.
                                                    TRN.Rollback()

                                                    Ritorno = -76

                                                End If

                                            Else
                                                ' The organization's home server is set and differs
                                                ' from this server.
                                                TRN.Rollback()

                                                Ritorno = -6

                                            End If

                                        Else
                                            ' The organization was not found, or the caller passed
                                            ' GUID_NULLO.
                                            TRN.Rollback()

                                            Ritorno = -5

                                        End If

                                    Else
                                        ' The organization lookup threw.
                                        TRN.Rollback()

                                        Ritorno = -1

                                    End If

                                Else
                                    ' The system is flagged as updating, or no configuration row
                                    ' exists.
                                    TRN.Rollback()

                                    Ritorno = -4

                                End If

                            Else
                                ' The configuration read threw.
                                TRN.Rollback()

                                Ritorno = -1

                            End If

                        Else
                            ' LX001 returned a value other than the one expected for the current
                            ' year.
                            TRN.Rollback()

                            Ritorno = -3

                        End If

                    Else
                        ' Executing LX001 threw.
                        TRN.Rollback()

                        Ritorno = -1

                    End If

                Else
                    ' Creating the LX001 command threw.
                    TRN.Rollback()

                    Ritorno = -1

                End If

            Else
                ' The first identity query threw.
                TRN.Rollback()

                Ritorno = -1

            End If

        Catch ex As Exception

            ' Exceptions not handled by a step land here. The message carries step code 0000
            ' followed by "LP:" and the last NumeroStep reached, for example "[... - 0000 - LP:
            ' 0006] - message" for an error while reading the ticket row.
            StringaErrore = "[" & TIPO_PROCEDURA.ToString & " - 0000 - LP: " & Right("0000" & NumeroStep.ToString, 4) & "] - " & ex.Message
            SQLServerPipe.Send(StringaErrore.ToString)

            ' An open reader is closed first, because the rollback runs on the same connection.
            If Not READER Is Nothing AndAlso Not READER.IsClosed Then READER.Close()
            If Not TRN Is Nothing Then
                TRN.Rollback()
            End If

            ' Any unexpected failure reports -1, the same code used for errors caught inside the
            ' steps.
            Ritorno = -1

        Finally
            ' The connection is closed on every path, including the normal returns after a commit
            ' or rollback. Only the early rights-test exit never opened it.
            If Not CNMS Is Nothing Then
                CNMS.Close()
            End If
        End Try

    End Sub

End Class
